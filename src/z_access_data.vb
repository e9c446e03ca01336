' Adds a line with the computer name, a fixed label, the application version and the current time
' to a text file on a network share. This happens only when the share folder exists. Write errors
' go to the console and are not raised.
Imports System.IO
Imports System.Text
Imports Microsoft.Win32

Module z_access_data


    Public Sub access_data_write()
        If (Directory.Exists("\\files.example\Exact\sp_tool_open\sp_tool_data\") = True) Then
            Try
                Using sw As New StreamWriter("\\files.example\Exact\sp_tool_open\sp_tool_data\Exact_access.txt", True, Encoding.Default)
                    sw.WriteLine(Environ("ComputerName") & ",Exact, Ver. " & My.Application.Info.Version.ToString & "," & Now)
                    sw.Flush()
                End Using
            Catch ex As Exception
                Console.WriteLine("access_data_write　err!")
                Console.WriteLine(ex.Message)
            End Try
        End If
    End Sub

End Module
