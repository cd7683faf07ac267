<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.lblCallerReceiver = New System.Windows.Forms.Label()
        Me.lblDetails = New System.Windows.Forms.Label()
        Me.pbInOut = New System.Windows.Forms.PictureBox()
        Me.pbConDis = New System.Windows.Forms.PictureBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrClose = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStopwatch = New System.Windows.Forms.Timer(Me.components)
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.pbInOut, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbConDis, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCallerReceiver
        '
        Me.lblCallerReceiver.AutoSize = True
        Me.lblCallerReceiver.Location = New System.Drawing.Point(70, 9)
        Me.lblCallerReceiver.Name = "lblCallerReceiver"
        Me.lblCallerReceiver.Size = New System.Drawing.Size(39, 13)
        Me.lblCallerReceiver.TabIndex = 0
        Me.lblCallerReceiver.Text = "Label1"
        '
        'lblDetails
        '
        Me.lblDetails.AutoSize = True
        Me.lblDetails.Location = New System.Drawing.Point(70, 26)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(0, 13)
        Me.lblDetails.TabIndex = 3
        '
        'pbInOut
        '
        Me.pbInOut.Location = New System.Drawing.Point(12, 5)
        Me.pbInOut.Name = "pbInOut"
        Me.pbInOut.Size = New System.Drawing.Size(32, 32)
        Me.pbInOut.TabIndex = 4
        Me.pbInOut.TabStop = False
        '
        'pbConDis
        '
        Me.pbConDis.Location = New System.Drawing.Point(12, 41)
        Me.pbConDis.Name = "pbConDis"
        Me.pbConDis.Size = New System.Drawing.Size(32, 32)
        Me.pbConDis.TabIndex = 5
        Me.pbConDis.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ring.png")
        Me.ImageList1.Images.SetKeyName(1, "call_blau.png")
        Me.ImageList1.Images.SetKeyName(2, "connect.png")
        Me.ImageList1.Images.SetKeyName(3, "disconnect.png")
        '
        'tmrClose
        '
        Me.tmrClose.Interval = 5000
        '
        'tmrStopwatch
        '
        Me.tmrStopwatch.Interval = 1000
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.Location = New System.Drawing.Point(252, 60)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(0, 13)
        Me.lblDuration.TabIndex = 6
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.identity_add
        Me.Button1.Location = New System.Drawing.Point(265, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(35, 25)
        Me.Button1.TabIndex = 0
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(303, 82)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblDuration)
        Me.Controls.Add(Me.pbConDis)
        Me.Controls.Add(Me.pbInOut)
        Me.Controls.Add(Me.lblDetails)
        Me.Controls.Add(Me.lblCallerReceiver)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form2"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Fritzbox Anrufmonitor"
        CType(Me.pbInOut, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbConDis, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCallerReceiver As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents pbInOut As System.Windows.Forms.PictureBox
    Friend WithEvents pbConDis As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tmrClose As System.Windows.Forms.Timer
    Friend WithEvents tmrStopwatch As System.Windows.Forms.Timer
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
