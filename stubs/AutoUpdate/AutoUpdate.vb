' Stand-in for Auto-Update.exe, the updater that FritzBox Monitor runs at its start and from
' "Update prüfen". It updates nothing: each run adds a line to Auto-Update.log beside it.
Module AutoUpdate
    Sub Main(ByVal args() As String)
        Dim folder As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        System.IO.File.AppendAllText(System.IO.Path.Combine(folder, "Auto-Update.log"),
            DateTime.Now.ToString() & " Auto-Update ausgeführt " & String.Join(" ", args) & Environment.NewLine)
    End Sub
End Module
