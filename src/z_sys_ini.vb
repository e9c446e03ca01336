Imports System.IO

''' <summary>
''' Reads sys.ini beside the program, one key=value a line.
''' </summary>
Module z_sys_ini

    ''' <summary>
    ''' Returns the value of key, or "" when the key or the file is missing.
    ''' </summary>
    Public Function get_sys_ini(ByVal key As String) As String
        Dim ini As String = Path.Combine(My.Application.Info.DirectoryPath, "sys.ini")
        get_sys_ini = ""
        If (File.Exists(ini) = False) Then Exit Function
        For Each line As String In File.ReadAllLines(ini)
            If (line.StartsWith(key & "=")) Then
                get_sys_ini = line.Substring(key.Length + 1).Trim()
                Exit Function
            End If
        Next
    End Function

End Module
