' Parses one semicolon-separated call monitor line into a CallInfo whose values are exposed
' through read-only Friend properties. The first field holds the date and the time separated by a
' space, and the second holds the event type, which decides which of the remaining fields are
' read. Fields that the event type does not carry stay Nothing.
Imports System.ComponentModel

''' <summary>Class that holds parameters of a call</summary>
''' <remarks>Parses a line of the call monitor into an object containing all info</remarks>
Public Class CallInfo

    'Fields
    Private m_Date As String
    Private m_Time As String
    Private m_Type As String
    Private m_Adapter As String
    Private m_Caller As String
    Private m_Receiver As String
    Private m_ConnType As String
    Private m_State As String
    'Constructor
    Public Sub New(ByVal FBLine As String)
        ' Any field that an event type expects but the line lacks makes the constructor throw
        ' IndexOutOfRangeException.
        Dim SplitFBString() = FBLine.Split(";")
        ' A first field without a space has no index 1, so reading the time throws.
        Dim SplitFBDate() = SplitFBString(0).Split(" ")
        m_Date = SplitFBDate(0)
        m_Time = SplitFBDate(1)
        m_Type = SplitFBString(1)
        ' Any other type string sets only Date, Time and Type.
        Select Case SplitFBString(1)

            Case "RING"
                m_Adapter = SplitFBString(2)
                m_Caller = SplitFBString(3)
                m_Receiver = SplitFBString(4)
                m_ConnType = SplitFBString(5)

            ' CALL carries State at index 3, so Caller, Receiver and ConnType sit one index later
            ' than in RING.
            Case "CALL"
                m_Adapter = SplitFBString(2)
                m_State = SplitFBString(3)
                m_Caller = SplitFBString(4)
                m_Receiver = SplitFBString(5)
                m_ConnType = SplitFBString(6)

            ' The number at index 4 goes into Receiver, and Caller stays Nothing.
            Case "CONNECT"
                m_Adapter = SplitFBString(2)
                m_State = SplitFBString(3)
                m_Receiver = SplitFBString(4)

            Case "DISCONNECT"
                m_Adapter = SplitFBString(2)
                m_State = SplitFBString(3)

        End Select


    End Sub
    'Properties
    Friend ReadOnly Property [Date]() As String
        Get
            Return m_Date
        End Get
        
    End Property
    Friend ReadOnly Property Time() As String
        Get
            Return m_Time
        End Get
    End Property
    Friend ReadOnly Property Type() As String
        Get
            Return m_Type
        End Get
    End Property
    Friend ReadOnly Property Adapter() As String
        Get
            Return m_Adapter
        End Get
    End Property
    Friend ReadOnly Property Caller() As String
        Get
            Return m_Caller
        End Get
    End Property
    Friend ReadOnly Property Receiver() As String
        Get
            Return m_Receiver
        End Get
    End Property
    Friend ReadOnly Property ConnType() As String
        Get
            Return m_ConnType
        End Get
    End Property
    Friend ReadOnly Property State() As String
        Get
            Return m_State
        End Get

    End Property

End Class
