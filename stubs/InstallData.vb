' Stand-in for the CAD host's install-data COM object, not the host's own interop. CreateObject
' ("SolidEdge.InstallData") makes it through its ProgId. The install folder comes from the
' environment variable SEER_HOST_INSTALL_DIR ("" when it is unset).
Imports System.Runtime.InteropServices

Namespace SolidEdge.InstallData.Interop

    <ComVisible(True), ProgId("SolidEdge.InstallData")>
    Public Class SEInstallData

        Public Function GetInstalledPath() As String
            Return If(Environment.GetEnvironmentVariable("SEER_HOST_INSTALL_DIR"), "")
        End Function

    End Class

End Namespace
