Imports System.Runtime.InteropServices

Module mod_ExitWindows
    ''' <summary>
    ''' With Pack 1 the layout is 4 + 8 + 4 = 16 bytes, the shape of a TOKEN_PRIVILEGES with one
    ''' privilege: count, LUID as one 64-bit value, attributes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> _
    Friend Structure Luid
        ' typedef struct _LUID { // 8 bytes 
        '  DWORD LowPart;
        '  LONG HighPart;
        '} LUID, *PLUID; 
        Public Count As Integer
        Public PrivilegeLuid As Long
        Public Attr As Integer
        ' typedef struct _LUID_AND_ATTRIBUTES {
        '  LUID Luid;
        '  DWORD Attributes;
        '} LUID_AND_ATTRIBUTES, *PLUID_AND_ATTRIBUTES;
    End Structure

    'typedef struct _TOKEN_PRIVILEGES { // 16 bytes 
    '  DWORD PrivilegeCount; // must be set to 1
    '  LUID_AND_ATTRIBUTES Privileges[1];
    '} TOKEN_PRIVILEGES, *PTOKEN_PRIVILEGES;
    Const SE_PRIVILEGE_ENABLED As Integer = 2
    Const TOKEN_QUERY As Integer = 8
    Const TOKEN_ADJUST_PRIVILEGES As Integer = 32
    Const SE_SHUTDOWN_NAME As String = "SeShutdownPrivilege"

    ''' <summary>
    ''' These are bit flags and may be combined, e.g. EWX_REBOOT Or EWX_FORCE = &amp;H6.
    ''' </summary>
    Friend Const EWX_LOGOFF As Integer = &H0
    Friend Const EWX_SHUTDOWN As Integer = &H1
    Friend Const EWX_REBOOT As Integer = &H2
    Friend Const EWX_FORCE As Integer = &H4
    Friend Const EWX_POWEROFF As Integer = &H8
    Friend Const EWX_FORCEIFHUNG As Integer = &H10

    ' Hole eine Process-Handle
    <DllImport("kernel32.dll")> _
    Public Function GetCurrentProcess() As IntPtr
    End Function


    '   Hole die Zugriffs_Tokens_Handel vom Process
    <DllImport("advapi32.dll", SetLastError:=True)> _
    Function OpenProcessToken(ByVal h As IntPtr, ByVal acc As Integer, ByRef phtok As IntPtr) As Boolean
    End Function

    ' Get the LUID for shutdown privilege.
    <DllImport("advapi32.dll", SetLastError:=True)> _
    Friend Function LookupPrivilegeValue(ByVal host As String, ByVal name As String, ByRef pluid As Long) As Boolean
    End Function

    'Wenn der Token entsprechend versteckt ist,
    '   können  wir damit weitermachen.
    <DllImport("advapi32.dll", SetLastError:=True)> _
    Function AdjustTokenPrivileges(ByVal htok As IntPtr, ByVal disall As Boolean, _
        ByRef newst As Luid, ByVal len As Integer, ByVal prev As IntPtr, ByVal relen As IntPtr) As Boolean
    End Function

    ' Jetzt kann die extern Registrierung von "ExitWindowsEx" API von Windows mit der Erlaubnis,
    '      um den Computer runterzufahren oder Neuzustarten in die Tat umgesetzt werden.
    <DllImport("user32.dll", SetLastError:=True)> _
    Function ExitWindowsEx(ByVal flg As Integer, ByVal rea As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Shutdown and reboot need SeShutdownPrivilege enabled in the process token, so the token is
    ''' adjusted before ExitWindowsEx is called.
    ''' </summary>
    Friend Sub DoExitWindows(ByVal flg As Integer)
        Dim hproc As IntPtr = GetCurrentProcess()
        Dim htok As IntPtr = IntPtr.Zero
        ' wir holen den Token
        OpenProcessToken(hproc, TOKEN_ADJUST_PRIVILEGES Or TOKEN_QUERY, htok)
        Dim tp As Luid
        tp.Count = 1
        tp.PrivilegeLuid = 0
        tp.Attr = SE_PRIVILEGE_ENABLED
        ' bekomme die LUID für wird das Herunterfahren erlaubt.
        LookupPrivilegeValue(Nothing, SE_SHUTDOWN_NAME, tp.PrivilegeLuid)
        ' jetzt bekommen wir das Privilegierte
        ' passt die Jeweilie Zugriffstoken zueinander,
        ' und auch den Prozess .
        AdjustTokenPrivileges(htok, False, tp, 0, IntPtr.Zero, IntPtr.Zero)
        'Das ist eigentlich alles. jetzt kann man EWX_SHUTDOWN oder EWX_REBOOT oder EWX_LOGOFF benutzen.

        ' jetzt fahren wir runter oder reboot
        ExitWindowsEx(flg, 0)
    End Sub
End Module
