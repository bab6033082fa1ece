' Writes a plain-text report to a file the user picks in a save dialog. CreateReport is the entry
' point: it checks the flag set by the constructor, reads OEM settings from a running host
' application, loads every label through MapStrings, validates the input, has ArrangeSubSections
' place subsections into fixed slots by type, and calls WriteReport to emit the header, each
' slot's heading and rows, and a footer. The label fields, the slot array, the row array and the
' stream writer are class state shared by these steps. For that reason MapStrings and
' ArrangeSubSections must run before WriteReport. The last folder used is kept in the per-user
' settings store.
Imports System.IO
Imports System.Windows.Forms

Public Class SEERReportClass
    Implements IDisposable

    ''' <summary>
    ''' Values 1 to 32 each select a fixed slot in cSubSections at the value minus one, so the enum
    ''' order is the order in which subsections appear in the report; None marks an empty slot.
    ''' </summary>
    Enum SubSection
        None = 0
        InputSubSection1 = 1
        InputSubSection2 = 2
        InputSubSection3 = 3
        InputSubSection4 = 4
        InputSubSection5 = 5
        InputSubSection6 = 6
        InputSubSection7 = 7
        InputSubSection8 = 8
        InputSubSection9 = 9
        InputSubSection10 = 10
        MaterialDT = 11
        MaterialSE = 12
        Guide = 13
        ResultSubSection1 = 14
        ResultSubSection2 = 15
        ResultSubSection3 = 16
        ResultSubSection4 = 17
        ResultSubSection5 = 18
        ResultSubSection6 = 19
        ResultSubSection7 = 20
        ResultSubSection8 = 21
        ResultSubSection9 = 22
        ResultSubSection10 = 23
        ResultSubSection11 = 24
        ResultSubSection12 = 25
        ResultSubSection13 = 26
        ResultSubSection14 = 27
        ResultSubSection15 = 28
        ResultSubSection16 = 29
        ResultSubSection17 = 30
        ResultSubSection18 = 31
        ResultFailuerReasons = 32
    End Enum
    ''' <summary>
    ''' Values supplied by the caller for the general information block. Standard must be 1 to 4 and
    ''' selects a name from StandrdsArray; StrengthValidation is printed only when it is not empty.
    ''' </summary>
    Structure ReportHeaderStructure
        Dim ComponentName As String
        Dim DateCreated As String
        Dim GeneratedBy As String
        Dim Author As String
        Dim FileName As String
        Dim Title As String
        Dim DocumentNumber As String
        Dim RevisionNumber As String
        Dim ProjectName As String
        Dim StrengthValidation As String
        Dim Standard As Integer
    End Structure
    ''' <summary>
    ''' SubSectionHeading is printed above the subsection's rows; for MaterialDT, MaterialSE and
    ''' Guide it is replaced by a label from the resource file.
    ''' </summary>
    Structure SubSectionStructure
        Dim SubSectionType As SubSection
        Dim SubSectionHeading As String
    End Structure
    ''' <summary>
    ''' A row is written under the subsection whose type equals SubSectionType, as "RowText:
    ''' RowValue RowUnit", and it is skipped when RowText is empty.
    ''' </summary>
    Structure RowStructure
        Dim SubSectionType As SubSection
        Dim RowText As String
        Dim RowValue As String
        Dim RowUnit As String
    End Structure
    ''' <summary>
    ''' Opened by WriteReport and shared with WriteReportHeader and WriteRows, which write through
    ''' it without checking it first.
    ''' </summary>
    Private cObjWriteFile As StreamWriter
    Private cReportHeader As ReportHeaderStructure
    ''' <summary>
    ''' Upper bound 31 gives 32 slots, one for each non-None SubSection value, filled by
    ''' ArrangeSubSections.
    ''' </summary>
    Private cSubSections(31) As SubSectionStructure
    ''' <summary>
    ''' Holds the caller's row array; WriteRows scans all of it once for every slot.
    ''' </summary>
    Private cRows() As RowStructure
    Private SaveFileDialog1 As New SaveFileDialog
    ''' <summary>
    ''' These receive the OEM mode and the OEM name from GetGlobalParameter in CreateReport.
    ''' </summary>
    Private GlobalOEMMode As Object
    Private GlobalOEMApplicationName As Object
    ''' <summary>
    ''' Set in CreateReport and read by MapStrings; it keeps its earlier value when no host
    ''' application object is returned.
    ''' </summary>
    Private bIsOEMPresent As Boolean
    Private OEMAppName As String
    ''' <summary>
    ''' These labels are filled by MapStrings, each from a fixed resource index.
    ''' </summary>
    Private cReportHeading1 As String
    Private cReportHeading2 As String
    Private cReportFooter As String
    Private cDateCreated As String
    Private cGeneratedBy As String
    Private cAuthor As String
    Private cFileName As String
    Private cTitle As String
    Private cDocumentNumber As String
    Private cRevisionNumber As String
    Private cProjectName As String
    Private cStrengthValidation As String
    Private cSectionGeneralInformationHeading As String
    Private cSectionInputHeading As String
    Private cSectionResultHeading As String
    Private cSubSectionMaterialDTHeading As String
    Private cSubSectionMaterialSEHeading As String
    Private cSubSectionGuideHeading As String
    Private cStandardChoosen As String
    ''' <summary>
    ''' Four standard names loaded from resource indexes 20 to 23; WriteReportHeader reads the entry
    ''' at Standard minus one.
    ''' </summary>
    Private StandrdsArray(3) As String
    Private cSaveFileDialogFilter As String
    Private cSaveFileDialogInitialDirectory As String

    ''' <summary>
    ''' Only index 0 is loaded, and every validation message in CreateReport shows that one string.
    ''' </summary>
    Private cErrorStrings(5) As String

    Private cSubSectionInputHeading As String
    Private cSubsectionResultHeading As String


    ''' <summary>
    ''' Sets the flag that CreateReport checks before doing anything; only an exact, case-sensitive
    ''' match of the password sets it, and any other value makes every CreateReport call return
    ''' False.
    ''' </summary>
    Public Sub New(ByVal Password As String)

        If Password.Equals("DTSEERV19") Then
            mAutorisedUser = True
        Else
            mAutorisedUser = False
        End If

    End Sub

    ''' <summary>
    ''' Loads consecutive resource strings starting at index 1 into the label fields, passing the
    ''' same handle to every call. Each field is tied to its position, so inserting a string into
    ''' the resource shifts every later field. For example, the standard names are indexes 20 to 23,
    ''' the error message is 27 and the results subsection heading is 28. Returns True only when all
    ''' loads finish without an exception.
    ''' </summary>
    Private Function MapStrings() As Boolean
        Dim lngResourceHandle As Long
        Dim lintCount As Integer

        Dim seResource_Str_Replace_Solid_Edge_With_OemApplicationName As String


        'Retrieve strings based on type
        Dim objResource As New SEERResourceClass("ELTEBEX", "Report.drx")
        ' This literal is the text replaced by the OEM name in the first heading when OEM mode is
        ' on.
        seResource_Str_Replace_Solid_Edge_With_OemApplicationName = "Solid Edge"

        Try

            If IsNothing(objResource) Then
                Throw New Exception
            End If

            lintCount = 1
            objResource.ReadResourceString(lngResourceHandle)
            cReportHeading1 = objResource.LoadResourceString(lngResourceHandle, lintCount)
            ' Only the first string is checked. If it is empty, the resource is treated as
            ' unreadable: a FileNotFoundException with its default message is shown in a message
            ' box and False is returned. Later empty strings are accepted without a check.
            If (cReportHeading1 = "") Then
                Throw New FileNotFoundException
            Else
                ' Only cReportHeading1 receives the OEM name; the other labels keep their text as
                ' loaded.
                If (bIsOEMPresent) Then
                    cReportHeading1 = cReportHeading1.Replace(seResource_Str_Replace_Solid_Edge_With_OemApplicationName, OEMAppName)
                End If
            End If
            lintCount = lintCount + 1
            cReportHeading2 = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cReportFooter = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cDateCreated = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cGeneratedBy = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cAuthor = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cFileName = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cTitle = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cDocumentNumber = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cRevisionNumber = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cProjectName = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cStrengthValidation = objResource.LoadResourceString(lngResourceHandle, lintCount)

            lintCount = lintCount + 1
            cSectionGeneralInformationHeading = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cSectionInputHeading = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cSectionResultHeading = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cSubSectionMaterialDTHeading = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cSubSectionMaterialSEHeading = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cSubSectionGuideHeading = objResource.LoadResourceString(lngResourceHandle, lintCount)

            lintCount = lintCount + 1
            cStandardChoosen = objResource.LoadResourceString(lngResourceHandle, lintCount)

            lintCount = lintCount + 1
            StandrdsArray(0) = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            StandrdsArray(1) = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            StandrdsArray(2) = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            StandrdsArray(3) = objResource.LoadResourceString(lngResourceHandle, lintCount)

            lintCount = lintCount + 1
            cSubSectionInputHeading = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cSaveFileDialogFilter = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cSaveFileDialogInitialDirectory = objResource.LoadResourceString(lngResourceHandle, lintCount)
            lintCount = lintCount + 1
            cErrorStrings(0) = objResource.LoadResourceString(lngResourceHandle, lintCount)

            lintCount = lintCount + 1
            cSubsectionResultHeading = objResource.LoadResourceString(lngResourceHandle, lintCount)

            MapStrings = True
        Catch ex2 As FileNotFoundException
            MsgBox(ex2.Message)
            MapStrings = False

        Catch ex As Exception

            ' Any other failure returns False and shows no message.
            MapStrings = False
        Finally
            objResource = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Prepares the save dialog with the resource filter, the folder from ReadFilePath, the first
    ''' filter entry, and the component name as the proposed file name. For example, a component
    ''' named Bracket is offered as Bracket in the remembered folder. Errors are ignored, so the
    ''' dialog can still open with partial settings.
    ''' </summary>
    Private Sub InitialiseSaveAsDialog(ByVal strComponentName As String)

        Try

            SaveFileDialog1.Filter = cSaveFileDialogFilter    'SEER documents (*.SEER; .*) | *.SEER; .*"
            'call function to read reg. path
            SaveFileDialog1.InitialDirectory = ReadFilePath()
            SaveFileDialog1.FilterIndex = 1

            SaveFileDialog1.FileName = strComponentName

        Catch ex2 As Exception

        End Try

    End Sub
    Private Function ReadFilePath() As String
        Dim strRetPath As String

        ' Reads the value that WriteReport stored under the same application, section and key
        ' after the last report was saved.
        strRetPath = GetSetting("SEER", "SEER_Common", "FilePath", "")

        ' With no stored folder, the default folder from the resource file is used.
        If strRetPath = "" Then
            ReadFilePath = cSaveFileDialogInitialDirectory
        Else
            ReadFilePath = strRetPath
        End If

    End Function
    ''' <summary>
    ''' Copies each supplied subsection into the slot for its type, so callers may pass them in any
    ''' order. A later entry of the same type overwrites an earlier one. Types that are not supplied
    ''' leave their slot at None with an empty heading, also after an earlier report.
    ''' </summary>
    Private Function ArrangeSubSections(ByVal objSubSections() As SubSectionStructure) As Boolean
        Dim lintCount As Integer

        Try
            ' Clearing resets all 32 slots, so subsections from an earlier CreateReport call do
            ' not reappear in this report.
            Array.Clear(cSubSections, 0, cSubSections.Length)
            For lintCount = 0 To UBound(objSubSections)

                Select Case objSubSections(lintCount).SubSectionType

                    ' Each type goes to the slot at its enum value minus one; for example,
                    ' ResultSubSection1 (14) goes to slot 13 and ResultFailuerReasons (32) goes to
                    ' slot 31.
                    Case SubSection.InputSubSection1
                        cSubSections(0) = objSubSections(lintCount)
                    Case SubSection.InputSubSection2
                        cSubSections(1) = objSubSections(lintCount)
                    Case SubSection.InputSubSection3
                        cSubSections(2) = objSubSections(lintCount)
                    Case SubSection.InputSubSection4
                        cSubSections(3) = objSubSections(lintCount)
                    Case SubSection.InputSubSection5
                        cSubSections(4) = objSubSections(lintCount)
                    Case SubSection.InputSubSection6
                        cSubSections(5) = objSubSections(lintCount)
                    Case SubSection.InputSubSection7
                        cSubSections(6) = objSubSections(lintCount)
                    Case SubSection.InputSubSection8
                        cSubSections(7) = objSubSections(lintCount)
                    Case SubSection.InputSubSection9
                        cSubSections(8) = objSubSections(lintCount)
                    Case SubSection.InputSubSection10
                        cSubSections(9) = objSubSections(lintCount)
                    Case SubSection.MaterialDT
                        cSubSections(10) = objSubSections(lintCount)
                        ' Any heading the caller supplied for MaterialDT is replaced by the
                        ' resource label; Guide is handled the same way below.
                        cSubSections(10).SubSectionHeading = cSubSectionMaterialDTHeading

                    Case SubSection.MaterialSE
                        cSubSections(11) = objSubSections(lintCount)

                    Case SubSection.Guide
                        cSubSections(12) = objSubSections(lintCount)
                        cSubSections(12).SubSectionHeading = cSubSectionGuideHeading

                    Case SubSection.ResultSubSection1
                        cSubSections(13) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection2
                        cSubSections(14) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection3
                        cSubSections(15) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection4
                        cSubSections(16) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection5
                        cSubSections(17) = objSubSections(lintCount)

                    Case SubSection.ResultSubSection6
                        cSubSections(18) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection7
                        cSubSections(19) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection8
                        cSubSections(20) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection9
                        cSubSections(21) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection10
                        cSubSections(22) = objSubSections(lintCount)

                    Case SubSection.ResultSubSection11

                        cSubSections(23) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection12
                        cSubSections(24) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection13
                        cSubSections(25) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection14
                        cSubSections(26) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection15
                        cSubSections(27) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection16
                        cSubSections(28) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection17
                        cSubSections(29) = objSubSections(lintCount)
                    Case SubSection.ResultSubSection18
                        cSubSections(30) = objSubSections(lintCount)
                    Case SubSection.ResultFailuerReasons
                        cSubSections(31) = objSubSections(lintCount)

                    ' None and values outside the enum are skipped and leave no slot filled.
                    Case Else


                End Select

            Next

            ' This is done after the loop, so slot 11 gets the heading even when no MaterialSE
            ' subsection was supplied. Its type then stays None, so WriteReport prints the heading
            ' with no rows under it.
            cSubSections(11).SubSectionHeading = cSubSectionMaterialSEHeading
            ArrangeSubSections = True
        Catch ex As Exception

            ArrangeSubSections = False
        End Try

    End Function
    ''' <summary>
    ''' Writes every row whose type matches, in the caller's array order, so rows need not be
    ''' grouped by subsection. An exception, such as the one raised for a Nothing row array, is
    ''' ignored and leaves the rows unwritten.
    ''' </summary>
    Private Sub WriteRows(ByVal lSubSectionType As SubSection)
        Dim lintCount As Integer

        Try

            For lintCount = 0 To UBound(cRows)

                If cRows(lintCount).SubSectionType = lSubSectionType Then

                    If cRows(lintCount).RowText <> "" Then

                        ' Each part is trimmed, so RowText " Load ", RowValue "12" and RowUnit
                        ' "kN" produce the line "Load: 12 kN". An empty unit leaves a trailing
                        ' space.
                        cObjWriteFile.Write(Trim(cRows(lintCount).RowText))
                        cObjWriteFile.Write(": ")
                        cObjWriteFile.Write(Trim(cRows(lintCount).RowValue))
                        cObjWriteFile.Write(" ")
                        cObjWriteFile.WriteLine(Trim(cRows(lintCount).RowUnit))

                    End If

                End If
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes the titles, the component name, the general information block, the chosen standard
    ''' and the input section headings, in that order. Exceptions are ignored, so a failure here can
    ''' leave the header partly written while WriteReport continues.
    ''' </summary>
    Private Sub WriteReportHeader()

        Try
            'write headers
            'Title
            cObjWriteFile.Write(vbNewLine)
            cObjWriteFile.WriteLine(Trim(cReportHeading1))
            cObjWriteFile.WriteLine(Trim(cReportHeading2))
            cObjWriteFile.Write(vbNewLine)
            'Component name 
            cObjWriteFile.WriteLine(Trim(cReportHeader.ComponentName))
            cObjWriteFile.Write(vbNewLine)

            'General information
            'Header Heading 1
            cObjWriteFile.WriteLine(Trim(UCase(cSectionGeneralInformationHeading)))
            cObjWriteFile.WriteLine("_________________________________________")
            cObjWriteFile.Write(vbNewLine)

            'Date created
            cObjWriteFile.Write(Trim(cDateCreated))
            cObjWriteFile.Write(": ")
            cObjWriteFile.WriteLine(cReportHeader.DateCreated)
            'Generated by
            cObjWriteFile.Write(cGeneratedBy)
            cObjWriteFile.Write(": ")
            cObjWriteFile.WriteLine(Trim(cReportHeader.GeneratedBy))
            'Author
            cObjWriteFile.Write(cAuthor)
            cObjWriteFile.Write(": ")
            cObjWriteFile.WriteLine(Trim(cReportHeader.Author))
            'File name
            cObjWriteFile.Write(cFileName)
            cObjWriteFile.Write(": ")
            cObjWriteFile.WriteLine(Trim(cReportHeader.FileName))
            'Title
            cObjWriteFile.Write(cTitle)
            cObjWriteFile.Write(": ")
            cObjWriteFile.WriteLine(Trim(cReportHeader.Title))
            'Document number
            cObjWriteFile.Write(cDocumentNumber)
            cObjWriteFile.Write(": ")
            cObjWriteFile.WriteLine(Trim(cReportHeader.DocumentNumber))
            'Revision number
            cObjWriteFile.Write(cRevisionNumber)
            cObjWriteFile.Write(": ")
            cObjWriteFile.WriteLine(Trim(cReportHeader.RevisionNumber))
            'Project name
            cObjWriteFile.Write(cProjectName)
            cObjWriteFile.Write(": ")
            cObjWriteFile.WriteLine(Trim(cReportHeader.ProjectName))
            ' The strength validation block is written only when the caller supplied a value, and
            ' it is preceded by two blank lines.
            If cReportHeader.StrengthValidation <> "" Then
                cObjWriteFile.Write(vbNewLine)
                cObjWriteFile.Write(vbNewLine)
                cObjWriteFile.Write(Trim(UCase(cStrengthValidation)))
                cObjWriteFile.Write(": ")
                cObjWriteFile.WriteLine(Trim(cReportHeader.StrengthValidation))
            End If

            'Standard 
            cObjWriteFile.Write(vbNewLine)
            cObjWriteFile.Write(cStandardChoosen)
            cObjWriteFile.Write(": ")
            ' CreateReport has already limited Standard to 1 to 4; for example, Standard 3 prints
            ' StandrdsArray(2), loaded from resource index 22.
            cObjWriteFile.WriteLine(StandrdsArray(cReportHeader.Standard - 1))
            cObjWriteFile.Write(vbNewLine)
            'Input parameters
            'Header Heading 2
            cObjWriteFile.WriteLine(Trim(UCase(cSectionInputHeading)))
            cObjWriteFile.WriteLine("_________________________________________")
            cObjWriteFile.Write(vbNewLine)
            'Input parameter/material Heading..Static,Dynamic Service,Seismic
            cObjWriteFile.WriteLine(Trim(UCase(cSubSectionInputHeading)))

        Catch ex2 As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the save dialog, then writes the header, every subsection slot with its heading and
    ''' rows, and the footer. A cancelled dialog or any exception returns False.
    ''' </summary>
    Private Function WriteReport() As Boolean
        Dim lintCount As Integer
        Dim bResultHeadingWritten As Boolean = False
        Try

            'Create file with the user specified file path.
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                ' The folder of the chosen path is stored in the settings below and offered as the
                ' initial directory for the next report.
                Dim FileName As String = SaveFileDialog1.FileName

                ' CreateText creates the file or overwrites an existing file at the chosen path.
                cObjWriteFile = File.CreateText(FileName)
                'Save the file's folder in the registry
                SaveSetting("SEER", "SEER_Common", "FilePath", Path.GetDirectoryName(FileName))
                'Write report header
                WriteReportHeader()

                ' Slots are visited in slot order, and the results heading is written once, just
                ' before the first slot whose type is in the result range 14 to 32. For example,
                ' with inputs in slots 0 and 1 and one result in slot 13, the order is header,
                ' slot 0, slot 1, results heading, slot 13. With no result subsections, the
                ' results heading is never written.
                For lintCount = 0 To UBound(cSubSections)
                    Select Case cSubSections(lintCount).SubSectionType
                        Case SubSection.ResultSubSection1 To SubSection.ResultFailuerReasons
                            If bResultHeadingWritten = False Then
                                cObjWriteFile.Write(vbNewLine)
                                cObjWriteFile.Write(vbNewLine)
                                cObjWriteFile.WriteLine(Trim(UCase(cSectionResultHeading)))
                                cObjWriteFile.WriteLine("_________________________________________")
                                cObjWriteFile.Write(vbNewLine)
                                cObjWriteFile.WriteLine(Trim(UCase(cSubsectionResultHeading)))
                                bResultHeadingWritten = True

                            End If
                    End Select

                    ' A heading is written for any slot that has one, including a slot whose type
                    ' is None, such as the MaterialSE slot.
                    If cSubSections(lintCount).SubSectionHeading <> "" Then
                        cObjWriteFile.Write(vbNewLine)
                        cObjWriteFile.WriteLine(Trim(UCase(cSubSections(lintCount).SubSectionHeading)))

                    End If
                    If cSubSections(lintCount).SubSectionType <> SubSection.None Then WriteRows(cSubSections(lintCount).SubSectionType)

                Next

                cObjWriteFile.Write(vbNewLine)
                cObjWriteFile.Write(vbNewLine)
                cObjWriteFile.Write(Trim(cReportFooter))
                cObjWriteFile.Close()
                ' When the dialog is cancelled, the return value is never set, so the function
                ' returns False and no file is created.
                WriteReport = True
            End If

        Catch ex As Exception
            WriteReport = False
        End Try

    End Function
    ''' <summary>
    ''' Returns False for an unauthorised caller, a failed string load, a standard outside 1 to 4,
    ''' an empty component name, a subsection of type None, a report not written, or any exception.
    ''' </summary>
    Function CreateReport(ByVal structReportHeader As ReportHeaderStructure _
                              , ByVal structSubSections() As SubSectionStructure _
                              , ByVal structRows() As RowStructure) As Boolean
        Dim lintCount As Integer
        Dim objSEApplication As SolidEdge.Framework.Interop.Application = Nothing
        Try
            If mAutorisedUser Then

                'check if Solid Edge is running

                objSEApplication = GetObject(Nothing, "SolidEdge.Application")

                If Not objSEApplication Is Nothing Then
                    objSEApplication.GetGlobalParameter(SolidEdge.Framework.Interop.ApplicationGlobalConstants.seApplicationGlobalOEMMode, GlobalOEMMode)
                    bIsOEMPresent = Convert.ToBoolean(GlobalOEMMode)
                    If bIsOEMPresent Then
                        objSEApplication.GetGlobalParameter(SolidEdge.Framework.Interop.ApplicationGlobalConstants.seApplicationGlobalOEMApplicationName, GlobalOEMApplicationName)
                        OEMAppName = Convert.ToString(GlobalOEMApplicationName)
                    End If
                End If
                'Map strings
                If MapStrings() = False Then
                    CreateReport = False
                    Exit Function
                End If
                'Strong copy the contents of param 1
                cReportHeader = structReportHeader

                'Check standard
                If cReportHeader.Standard < 1 Or cReportHeader.Standard > 4 Then
                    MsgBox(cErrorStrings(0), MsgBoxStyle.Information)
                    CreateReport = False
                    Exit Function
                End If

                'Check the presence of the component name
                If cReportHeader.ComponentName = "" Then
                    MsgBox(cErrorStrings(0), MsgBoxStyle.Information)
                    CreateReport = False
                    Exit Function
                End If
                'Strong copy the contents of param 3
                cRows = structRows


                'Config SaveAs dialog
                InitialiseSaveAsDialog(cReportHeader.ComponentName)

                'Check that every subsection has a type
                For lintCount = 0 To UBound(structSubSections)

                    If structSubSections(lintCount).SubSectionType = SubSection.None Then

                        MsgBox(cErrorStrings(0), MsgBoxStyle.Information)
                        CreateReport = False
                        Exit Function

                    End If

                Next

                'Call function which arranges the subsections in Order 
                If ArrangeSubSections(structSubSections) Then

                    ' The result is False when the user cancels the dialog or writing fails.
                    CreateReport = WriteReport()
                Else

                    MsgBox(cErrorStrings(0), MsgBoxStyle.Information)
                    CreateReport = False
                End If

            Else

                CreateReport = False
            End If
        Catch ex As Exception

            CreateReport = False
        End Try
    End Function

    ''' <summary>
    ''' Only records that disposal has run; the writer and the save dialog field are not touched
    ''' here.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Me.disposedValue = False Then
            If disposing Then
            End If

        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs the shared cleanup and then suppresses finalization.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' Set to True by the first Dispose call, so later calls see it already set.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls


End Class
