Imports SolidEdge.Framework.Interop

''' <summary>The units of the active document.</summary>
Public Class UnitOfMeasureTests

    <Fact>
    Public Sub UnitsAreCopiedFromTheActiveDocument()
        ' Making the Application registers it as running; the Finally block quits it so that
        ' NoHostLeavesTheValues finds no host.
        Dim host As New SolidEdge.Framework.Interop.Application
        Dim doc As New SolidEdgeDocument
        ' Positions 1 to 6 and 17 supply length, angle, area, volume, mass, density and torque, in
        ' that order; unit 100+position and precision position make each copied value show where
        ' it came from.
        For Each position In {1, 2, 3, 4, 5, 6, 17}
            doc.UnitsOfMeasure.Item(position).Units = 100 + position
            doc.UnitsOfMeasure.Item(position).Precision = position
        Next
        host.ActiveDocument = doc
        Try
            Dim uom As New SEERUnitOfMeasureClass("ELTEBEX")
            Assert.Equal({101, 1, 102, 2, 103, 3, 104, 4, 105, 5, 106, 6, 117, 17},
                         {uom.LengthUnit, uom.LengthPrecision, uom.AngleUnit, uom.AnglePrecision, uom.AreaUnit, uom.AreaPrecision,
                          uom.VolumeUnit, uom.VolumePrecision, uom.MassUnit, uom.MassPrecision, uom.DensityUnit, uom.DensityPrecision,
                          uom.TorqueUnit, uom.TorquePrecision})
            ' Changing the document after construction leaves the class unchanged until
            ' GetActiveDocumentUOM reads the document again, so the values are copied, not live.
            doc.UnitsOfMeasure.Item(17).Units = 7
            uom.GetActiveDocumentUOM()
            Assert.Equal(7, uom.TorqueUnit)
        Finally
            host.Quit()
        End Try
    End Sub

    <Fact>
    Public Sub NoHostLeavesTheValues()
        ' With no host running, construction and GetActiveDocumentUOM leave the values as they
        ' were: the LengthUnit set by hand stays 3, and TorqueUnit stays 0.
        Dim uom As New SEERUnitOfMeasureClass("ELTEBEX")
        uom.LengthUnit = 3
        uom.GetActiveDocumentUOM()
        Assert.Equal(3, uom.LengthUnit)
        Assert.Equal(0, uom.TorqueUnit)
    End Sub

End Class
