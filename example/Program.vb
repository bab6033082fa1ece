Imports SEERCommon.SEERReportClass
Imports SolidEdge.Framework.Interop

''' <summary>
''' Calls each class of the library as a calculation module does, with the stand-in host from
''' stubs/. Start it with SEER_HOST_INSTALL_DIR set to the folder that holds ResDLLs (see README.md).
''' </summary>
Module Program

    Sub Main()
        ' The host's part: it runs, with an active document whose units are set.
        Dim host As New SolidEdge.Framework.Interop.Application
        Dim doc As New SolidEdgeDocument
        For Each position In {1, 2, 3, 4, 5, 6, 17}
            doc.UnitsOfMeasure.Item(position).Units = 100 + position
            doc.UnitsOfMeasure.Item(position).Precision = 3
        Next
        host.ActiveDocument = doc
        LangID.DefaultLangID = 1033

        ' The Engineering Reference folders
        Dim reg As New SEERRegistryClass("DTSEERV19")
        For Each folder In {SEERRegistryClass.RegistryKeyString.ParPath, SEERRegistryClass.RegistryKeyString.DataPath, SEERRegistryClass.RegistryKeyString.ResourcePath}
            Console.WriteLine("{0}: {1}", folder, reg.ReadRegistryKey(folder))
        Next

        ' The resource strings
        Dim res As New SEERResourceClass("ELTEBEX", "Report.drx")
        Dim handle As Long
        Console.WriteLine("Strings: {0}", res.ReadResourceString(handle))
        For id = 1 To 3
            Console.WriteLine("  {0}: {1}", id, res.LoadResourceString(handle, id))
        Next

        ' The units of the active document
        Dim uom As New SEERUnitOfMeasureClass("ELTEBEX")
        Console.WriteLine("Units: length {0}/{1}, angle {2}/{3}, area {4}/{5}, volume {6}/{7}, mass {8}/{9}, density {10}/{11}, torque {12}/{13}",
                          uom.LengthUnit, uom.LengthPrecision, uom.AngleUnit, uom.AnglePrecision, uom.AreaUnit, uom.AreaPrecision,
                          uom.VolumeUnit, uom.VolumePrecision, uom.MassUnit, uom.MassPrecision, uom.DensityUnit, uom.DensityPrecision,
                          uom.TorqueUnit, uom.TorquePrecision)

        ' The text report: the Save As dialog opens.
        Dim header As New ReportHeaderStructure With {.Standard = 1, .ComponentName = "Shaft", .Author = Environment.UserName, .DateCreated = Date.Today.ToShortDateString()}
        Dim sections = {New SubSectionStructure With {.SubSectionType = SubSection.InputSubSection1, .SubSectionHeading = "Geometry"},
                        New SubSectionStructure With {.SubSectionType = SubSection.ResultSubSection1, .SubSectionHeading = "Stresses"}}
        Dim rows = {New RowStructure With {.SubSectionType = SubSection.InputSubSection1, .RowText = "Diameter", .RowValue = "40", .RowUnit = "mm"},
                    New RowStructure With {.SubSectionType = SubSection.InputSubSection1, .RowText = "Torque", .RowValue = "250", .RowUnit = "N m"},
                    New RowStructure With {.SubSectionType = SubSection.ResultSubSection1, .RowText = "Shear stress", .RowValue = "19.9", .RowUnit = "MPa"}}
        If New SEERReportClass("DTSEERV19").CreateReport(header, sections, rows) Then
            Console.WriteLine("Report saved in: {0}", GetSetting("SEER", "SEER_Common", "FilePath", ""))
        End If

        ' The service factor dialog
        Dim dialog As New ServiceFactor
        dialog.comboDrivingMachine.Items.AddRange({"Uniform", "Light shocks", "Moderate shocks", "Heavy shocks"})
        dialog.lblApplicationFactor.Text = "Application factor"
        dialog.btnOK.Text = "OK"
        dialog.btnHelp.Text = "Help"
        dialog.ApplicationFactor = 1
        dialog.ChmHelpFileName = "SEERCommon.chm"
        dialog.HtmlTopicFileName = "service_factor.htm"
        dialog.ShowDialog()
        Console.WriteLine("Service factor: {0}", dialog.ApplicationFactor)

        host.Quit()
    End Sub

End Module
