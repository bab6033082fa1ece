' Stand-in for the CAD host's framework COM interop, not the host itself: an Application that
' becomes the running instance when it is made, and a document whose units the host's part sets.
Imports System.Runtime.InteropServices

Namespace SolidEdge.Framework.Interop

    Public Enum ApplicationGlobalConstants
        seApplicationGlobalOEMMode
        seApplicationGlobalOEMApplicationName
    End Enum

    <ComVisible(True), ProgId("SolidEdge.Application")>
    Public Class Application
        Private Const cProgId As String = "SolidEdge.Application"
        Private ReadOnly cGlobalParameters As New Dictionary(Of ApplicationGlobalConstants, Object) From {
            {ApplicationGlobalConstants.seApplicationGlobalOEMMode, False},
            {ApplicationGlobalConstants.seApplicationGlobalOEMApplicationName, ""}}

        ''' <summary>
        ''' Starts the host: it is the running instance that GetObject finds until Quit.
        ''' </summary>
        Public Sub New()
            RunningObjects.Register(cProgId, Me)
        End Sub

        Public Property ActiveDocument As Object
        Public Property DisplayAlerts As Boolean = True

        Public Sub GetGlobalParameter(ByVal Parameter As ApplicationGlobalConstants, ByRef Value As Object)
            Value = cGlobalParameters(Parameter)
        End Sub

        Public Sub SetGlobalParameter(ByVal Parameter As ApplicationGlobalConstants, ByVal Value As Object)
            cGlobalParameters(Parameter) = Value
        End Sub

        Public Sub Quit()
            RunningObjects.Revoke(cProgId)
        End Sub
    End Class

    Public Class SolidEdgeDocument
        Public ReadOnly Property UnitsOfMeasure As New UnitsOfMeasure
    End Class

    Public Class UnitsOfMeasure
        Private ReadOnly cItems As New List(Of UnitOfMeasure)

        ''' <summary>
        ''' The unit type at position Index, counted from 1; positions not yet used are made here.
        ''' </summary>
        Public Function Item(ByVal Index As Integer) As UnitOfMeasure
            While cItems.Count < Index
                cItems.Add(New UnitOfMeasure)
            End While
            Return cItems(Index - 1)
        End Function
    End Class

    Public Class UnitOfMeasure
        Public Property Units As Integer
        Public Property Precision As Integer
    End Class

End Namespace
