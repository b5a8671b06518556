' Stand-in for the shell opening a document or an address with its program (Google Earth, a web
' browser), compiled only off Windows: Mono's Process.Start cannot hand either to a program on
' Linux, and these machines have neither. Form1's unqualified Process.Start binds to this class.
Public Class Process
    Public Shared Function Start(fileName As String) As System.Diagnostics.Process
        Console.WriteLine("open " & fileName)
        Return Nothing
    End Function
End Class
