Imports System.Text
Module IniFunctions
    Private m_Filename As String
    Private m_Section As String
    ''' <summary>
    ''' Buffer size in characters for a single value. Longer values come back cut off.
    ''' </summary>
    Private Const MAX_ENTRY As Integer = 32768

    ''' <summary>
    ''' These are the ANSI entry points, so text outside the current code page does not survive a
    ''' round trip.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" ( _
            ByVal lpApplicationname As String, _
            ByVal lpKeyName As String, _
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lsString As String, _
            ByVal lplFilename As String) As Integer

    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" ( _
            ByVal lpApplicationName As String, _
            ByVal lpKeyName As String, _
            ByVal lpDefault As String, _
            ByVal lpReturnedString As System.Text.StringBuilder, _
            ByVal nSize As Integer, _
            ByVal lpFileName As String) As Integer

    Private Declare Function GetPrivateProfileSectionNames Lib "kernel32" Alias "GetPrivateProfileSectionNamesA" _
        (ByVal lpszReturnBuffer() As Byte, _
         ByVal nSize As Integer, _
         ByVal lpFileName As String) As Integer


    Private Declare Function WritePrivateProfileSection Lib "kernel32.dll" Alias "WritePrivateProfileSectionA" _
        (ByVal lpAppName As String, _
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, _
        ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' This byte-array form is used for name lists, which hold names separated by null bytes. A
    ''' StringBuilder would end at the first null.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="GetPrivateProfileString", CharSet:=System.Runtime.InteropServices.CharSet.Ansi)> _
    Private Function GetPrivateProfileString( _
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal AppName As String, _
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal KeyName As String, _
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal [Default] As String, _
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPArray, ArraySubType:=System.Runtime.InteropServices.UnmanagedType.U1, SizeParamIndex:=4)> ByVal ReturnedString() As Byte, _
            ByVal nSize As Integer, _
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As UInt32
    End Function

#Region " Liest aus der INI-Datei den Eintrag unter dem entsprechenden Key ein "
    Public Function ReadString(ByVal Filename As String, _
                               ByVal section As String, _
                               ByVal key As String, _
                               ByVal defVal As String) As String
        'Returns a string from your INI file
        Dim objResult As New System.Text.StringBuilder(MAX_ENTRY)


        ' A missing section or key returns defVal.
        GetPrivateProfileString( _
                        section, _
                        key, _
                        defVal, _
                        objResult, _
                        MAX_ENTRY, _
                        Filename)
        Return objResult.ToString
    End Function
#End Region
#Region " Schreibt in der entsprechenden INI-Datei einen Key mit dem dazugehörigen Wert "
    Public Function WriteString(ByVal Filename As String, _
                                ByVal section As String, _
                                ByVal key As String, _
                                ByVal value As String) As Boolean
        'Writes a string to your INI file
        Return Not (0 = WritePrivateProfileString(section, key, value, Filename))
    End Function
#End Region
#Region " Loescht einen Key aus der INI-Datei "
    Public Function DeleteKey(ByVal Filename As String, _
                              ByVal section As String, _
                              ByVal key As String) As Boolean
        'Delete a Key from your INI file
        ' Passing Nothing as the value removes the key.
        Return Not (0 = WritePrivateProfileString(section, key, Nothing, Filename))
    End Function
#End Region
#Region " Loescht die gesamte Section aus der INI-Datei "
    Public Function DeleteSection(ByVal Filename As String, _
                                ByVal section As String) As Boolean
        'Delete a Section from your INI file
        'wow crazy that WritePrivateProfileSection() works.
        Return Not (0 = WritePrivateProfileSection(section, Nothing, Filename))
    End Function
#End Region
#Region " Gibt alle Section einer INI-Datei zurück "
    Public Function GetSectionNames(ByVal Filename As String) As ArrayList
        'Returns an array of all the section names from your INI file

        Try
            Dim strSectionNames As String
            Dim astrSectionNames() As String
            ' The array holds MAX_ENTRY + 1 bytes but only MAX_ENTRY is passed, so the last byte
            ' always stays 0.
            Dim abytReturnedBuffer(MAX_ENTRY) As Byte

            GetPrivateProfileSectionNames(abytReturnedBuffer, _
                                          MAX_ENTRY, _
                                         Filename)

            ' The names come in the ANSI code page, the one of the A functions.
            strSectionNames = System.Text.Encoding.Default.GetString(abytReturnedBuffer)
            ' Names arrive separated by nulls, and the zero padding is trimmed before splitting. A
            ' file with no sections gives an empty list.
            astrSectionNames = strSectionNames.Trim(ControlChars.NullChar).Split(New Char() {ControlChars.NullChar}, StringSplitOptions.RemoveEmptyEntries)

            Return New ArrayList(astrSectionNames)
        Catch
        End Try

        ' This is reached only when an exception was caught.
        Return Nothing
    End Function
#End Region
#Region " Liest alle Keys einer Section ein "
    Public Function GetKeysInSection(ByVal filename As String, _
                                     ByVal sectionName As String) As ArrayList
        ' With no key name, the API lists all key names of the section.
        Return GetBuffer(filename, sectionName)
    End Function
#End Region
#Region " Liest alle Values der Sections einer Datei ein "
    Public Function GetValuesInSection(ByVal filename As String, _
                                        ByVal sectionName As String) As ArrayList
        Dim keyCol As New ArrayList
        Dim valueCol As New ArrayList
        keyCol = GetBuffer(filename, sectionName)
        For Each value As String In keyCol
            valueCol.Add(ReadString(filename, sectionName, value, ""))
        Next

        Return valueCol
    End Function
#End Region
    Private Function GetBuffer(ByVal filename As String, _
                                 Optional ByVal sectionname As String = Nothing, _
                                 Optional ByVal keyName As String = Nothing) As ArrayList

        ' Reading starts with 32 bytes and doubles until a full list fits. Each pass reads the
        ' file again.
        Dim pickCnt As Integer = 32
        Dim finished As Boolean = False
        Dim byteRead As UInt32
        Dim firstRead As Integer
        Dim pos As Integer
        Dim cnt As Integer
        Dim xr As Integer
        Dim convbuf() As Char
        Dim readBuffer() As Byte

        Do Until finished

            readBuffer = New Byte(pickCnt - 1) {}

            'Get the data. If there is a keyName is does a section, otherwise
            'it reads a key
            byteRead = GetPrivateProfileString(sectionname, keyName, "", readBuffer, pickCnt, filename)

            'Now we try to get the data. The problem is we have an
            'array of characters, with terminating charaters instead 
            'of just a string, so we need to find 4 terminating characters in
            'a row to signal the end of the section or parameter name list.
            cnt = 0
            ' The scan stops 4 bytes short of the end. A cut-off result, which ends in two nulls
            ' at the very end of the buffer, then never counts as complete.
            For pos = 0 To pickCnt - 5
                If 0 = readBuffer(pos) Then
                    cnt += 1
                Else
                    cnt = 0
                End If

                'we found the end
                If 4 = cnt Then
                    Exit For
                End If
            Next

            If cnt = 4 Then
                'We fill the exit requirement
                finished = True
            Else
                'The info is larger than the buffer size we have selected.
                'We need to increase the size of the buffer and try again.
                pickCnt *= 2
            End If

        Loop 'until finished

        ' Zeros from the start: an empty or missing section, which has no names.
        If pos = 3 Then Return New ArrayList
        ' At this point pos is the fourth zero of the run. Keeping bytes 0 to pos-3 keeps the null
        ' after the last name, so that name is emitted too. Example: "ab\0cd\0" followed by zeros
        ' puts pos at 8, keeps 6 bytes, and yields "ab" and "cd".
        Dim workBuf(pos - 3) As Byte

        Buffer.BlockCopy(readBuffer, 0, workBuf, 0, workBuf.Length)

        Dim myArray As New System.Collections.Generic.List(Of String)
        ' The names come in the ANSI code page, the one of the A functions.
        Dim ansiDecoder As System.Text.Decoder = System.Text.Encoding.Default.GetDecoder

        firstRead = 0
        'At this point we have a character array with names of either the 
        'keys in a section or the section names available.
        For xr = 0 To workBuf.Length - 1
            If workBuf(xr) = 0 Then
                ' The array is sized to the name's length in bytes; characters of several bytes
                ' fill only its front.
                ReDim convbuf((xr - firstRead) - 1)

                myArray.Add(New String(convbuf, 0, ansiDecoder.GetChars(workBuf, firstRead, (xr - firstRead), convbuf, 0)))

                'We reset the firstpos to be at the next value
                firstRead = xr + 1
            End If
        Next

        Return New ArrayList(myArray.ToArray)

    End Function

End Module
