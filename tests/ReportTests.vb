Imports SEERCommon.SEERReportClass
Imports SolidEdge.Framework.Interop

''' <summary>The text report, with the stand-in host running.</summary>
Public Class ReportTests
    Implements IDisposable

    ''' <summary>
    ''' Making the Application registers it as the running host under its ProgId, where the report
    ''' class finds it; xUnit makes a new test-class instance for each test, so each test gets its
    ''' own host, and Dispose quits it.
    ''' </summary>
    Private ReadOnly cHost As New SolidEdge.Framework.Interop.Application
    ''' <summary>
    ''' A new random file name for each test instance, so a file left by one test can't satisfy
    ''' another.
    ''' </summary>
    Private ReadOnly cTarget As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".txt")
    ''' <summary>
    ''' Standard 2 appears as "Standard chosen: DIN" in the expected lines, while
    ''' RefusalsWriteNothing shows that 0 and 5 are refused.
    ''' </summary>
    Private ReadOnly cHeader As New ReportHeaderStructure With {.Standard = 2, .ComponentName = "Shaft 1", .Author = "A. Smith", .StrengthValidation = "Passed"}
    ''' <summary>
    ''' The sections are listed out of order, but the expected lines put Geometry before Loads and
    ''' Forces before Stresses, so the report orders them by subsection type and not by array
    ''' position.
    ''' </summary>
    Private ReadOnly cSections As SubSectionStructure() = {
        Section(SubSection.InputSubSection2, "Loads"), Section(SubSection.InputSubSection1, "Geometry"),
        Section(SubSection.ResultSubSection2, "Stresses"), Section(SubSection.ResultSubSection1, "Forces")}
    ''' <summary>
    ''' The Length row is padded with spaces but is expected as "Length: 250 mm", so each part is
    ''' trimmed; Loads has no rows, yet its heading is still expected.
    ''' </summary>
    Private ReadOnly cRows As RowStructure() = {
        Row(SubSection.InputSubSection1, " Length ", " 250 ", " mm "), Row(SubSection.ResultSubSection2, "Stress", "80", "MPa"),
        Row(SubSection.ResultSubSection1, "Force", "12", "N")}

    Public Sub New()
        ' The test assembly's folder holds ResDLLs\0409\Report.drx, which ResourceTests also
        ' reads.
        Environment.SetEnvironmentVariable("SEER_HOST_INSTALL_DIR", Path.GetDirectoryName(GetType(ReportTests).Assembly.Location))
        LangID.DefaultLangID = 1033
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Quit only removes the ProgId from a dictionary, so it can run again after
        ' RefusalsWriteNothing has already quit the host.
        cHost.Quit()
    End Sub

    Private Shared Function Section(ByVal Type As SubSection, ByVal Heading As String) As SubSectionStructure
        Return New SubSectionStructure With {.SubSectionType = Type, .SubSectionHeading = Heading}
    End Function

    Private Shared Function Row(ByVal Type As SubSection, ByVal Text As String, ByVal Value As String, ByVal Unit As String) As RowStructure
        Return New RowStructure With {.SubSectionType = Type, .RowText = Text, .RowValue = Value, .RowUnit = Unit}
    End Function

    Private Function SaveReport(ByVal Report As SEERReportClass, ByVal Header As ReportHeaderStructure) As String()
        ' CreateReport opens the Save As dialog modally, and SavingAs types cTarget into it and
        ' accepts it; disposing afterwards stops the timer before the file is read.
        Using answer = ModalForms.SavingAs(cTarget)
            Assert.True(Report.CreateReport(Header, cSections, cRows))
        End Using
        Return File.ReadAllLines(cTarget)
    End Function

    <Fact>
    Public Sub ReportIsWrittenWhereTheUserChooses()
        ' The setting is cleared so that the last assert passes only if CreateReport stores the
        ' chosen file's folder there.
        SaveSetting("SEER", "SEER_Common", "FilePath", "")
        Dim lines = SaveReport(New SEERReportClass("DTSEERV19"), cHeader)

        Dim expected = {"Solid Edge Calculation Report", "Strength Calculation", "Shaft 1", "GENERAL INFORMATION", "Author: A. Smith",
                        "STRENGTH VALIDATION: Passed", "Standard chosen: DIN", "INPUT", "INPUT PARAMETERS", "GEOMETRY", "Length: 250 mm",
                        "LOADS", "DOCUMENT MATERIAL", "RESULTS", "CALCULATION RESULTS", "FORCES", "Force: 12 N", "STRESSES",
                        "Stress: 80 MPa", "End of report"}
        ' Only the trimmed lines found in expected are kept, in file order, so this checks their
        ' order and skips blank or decorative lines.
        Assert.Equal(expected, lines.Select(Function(l) l.Trim()).Where(Function(l) expected.Contains(l)))
        Assert.Equal("End of report", lines.Last())
        Assert.Equal(Path.GetDirectoryName(cTarget), GetSetting("SEER", "SEER_Common", "FilePath", ""))
    End Sub

    <Fact>
    Public Sub OemHostNameReplacesTheHostName()
        ' In OEM mode the OEM application name replaces "Solid Edge" in the title, which is the
        ' file's second line.
        cHost.SetGlobalParameter(ApplicationGlobalConstants.seApplicationGlobalOEMMode, True)
        cHost.SetGlobalParameter(ApplicationGlobalConstants.seApplicationGlobalOEMApplicationName, "Acme CAD")
        Dim lines = SaveReport(New SEERReportClass("DTSEERV19"), cHeader)
        Assert.Equal("Acme CAD Calculation Report", lines(1))
    End Sub

    <Fact>
    Public Sub RefusalsWriteNothing()
        ' These copies leave cHeader and cSections unchanged only if both types are structures,
        ' and the later calls in this test depend on that.
        Dim noName = cHeader
        Dim noType = DirectCast(cSections.Clone(), SubSectionStructure())
        noName.ComponentName = ""
        noType(1).SubSectionType = SubSection.None
        Using boxes = ModalForms.Closing()
            For Each standard In {0, 5}
                Dim header = cHeader
                header.Standard = standard
                Assert.False(New SEERReportClass("DTSEERV19").CreateReport(header, cSections, cRows))
            Next
            Assert.False(New SEERReportClass("DTSEERV19").CreateReport(noName, cSections, cRows))
            Assert.False(New SEERReportClass("DTSEERV19").CreateReport(cHeader, noType, cRows))
            ' Standards 0 and 5, the empty name, and the section of type None each show one
            ' message box, giving four.
            Assert.Equal(4, boxes.Captions.Count)

            ' A refused password, and below it a host that is no longer running, both give False
            ' without any dialog.
            Assert.False(New SEERReportClass("ELTEBEX").CreateReport(cHeader, cSections, cRows))
            cHost.Quit()
            Assert.False(New SEERReportClass("DTSEERV19").CreateReport(cHeader, cSections, cRows))
            ' Neither a message box nor the Save As dialog was shown.
            Assert.Equal(4, boxes.Captions.Count)
        End Using
        ' No refusal created the target file.
        Assert.False(File.Exists(cTarget))
    End Sub

End Class
