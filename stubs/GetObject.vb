' Stand-in for WMI (GetObject("winmgmts:...")), a Windows service whose moniker Mono cannot bind.
' Visual Basic finds this GetObject before Microsoft.VisualBasic's for code in namespace EasyPubMed;
' any other path is handed on to Microsoft.VisualBasic's GetObject.
Imports System.Text.RegularExpressions

Namespace EasyPubMed
    Public Module WmiMoniker
        Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
            If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then
                Return New WmiServices()
            End If
            Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
        End Function
    End Module

    Public Class WmiServices
        ''' <summary>Answers "select * from Win32_Process where Name='x'" with the running processes of that name.</summary>
        Public Function ExecQuery(ByVal query As String) As List(Of WmiProcess)
            Dim found As New List(Of WmiProcess)
            Dim m As Match = Regex.Match(query, "from\s+Win32_Process\s+where\s+Name\s*=\s*'([^']*)'", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New ArgumentException("Invalid query: " & query)
            Dim name As String = Regex.Replace(m.Groups(1).Value, "\.exe$", "", RegexOptions.IgnoreCase)
            For Each p As Process In Process.GetProcessesByName(name)
                found.Add(New WmiProcess(p))
            Next
            Return found
        End Function
    End Class

    Public Class WmiProcess
        Private ReadOnly Running As Process

        Public Sub New(ByVal running As Process)
            Me.Running = running
        End Sub

        Public ReadOnly Property ProcessId As Integer
            Get
                Return Running.Id
            End Get
        End Property

        Public Sub Terminate()
            Running.Kill()
        End Sub
    End Class
End Namespace
