' Stand-in for Microsoft.VisualBasic's GetObject(, Class), which under Mono never finds a running
' COM instance. Being a module in the global namespace, it wins over that member for the
' library's unqualified GetObject calls. It keeps the host instances that are running by ProgId.
Public Module RunningObjects
    Private ReadOnly cRunning As New Dictionary(Of String, Object)

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        Dim running As Object = Nothing
        If Not cRunning.TryGetValue([Class], running) Then
            Throw New Exception("Cannot create ActiveX component.")
        End If
        Return running
    End Function

    Friend Sub Register(ByVal ProgId As String, ByVal Instance As Object)
        cRunning(ProgId) = Instance
    End Sub

    Friend Sub Revoke(ByVal ProgId As String)
        cRunning.Remove(ProgId)
    End Sub
End Module
