''' <summary>The resource strings of Report.drx.</summary>
Public Class ResourceTests

    <Fact>
    Public Sub StringsComeFromReportDrx()
        ' ReportTests points the install folder at this same assembly folder, for the same
        ' Report.drx.
        Dim install = Path.GetDirectoryName(GetType(ResourceTests).Assembly.Location)
        Environment.SetEnvironmentVariable("SEER_HOST_INSTALL_DIR", install)
        LangID.DefaultLangID = 1033
        Dim res As New SEERResourceClass("ELTEBEX", "Report.drx")
        Dim handle As Long
        ' ReadResourceString gives the full path of the module it loaded and sets the ByRef
        ' handle.
        Assert.Equal(install & "\ResDLLs\0409\Report.drx", res.ReadResourceString(handle))
        Assert.NotEqual(0L, handle)
        Dim lines = File.ReadAllLines(Path.Combine(install, "ResDLLs", "0409", "Report.drx"))
        Assert.Equal(lines(0), res.LoadResourceString(handle, 1))
        Assert.Equal(lines(27), res.LoadResourceString(handle, 28))
        ' A handle is an address, here as on Windows; one above the 32-bit range must come back whole.
        Using boxes = ModalForms.Closing()
            ' Closing answers any message box the call might show, so the test can't hang.
            Assert.Equal(lines(0), res.LoadResourceString(res.GetResourceHandle(), 1))
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordIsRefused()
        Environment.SetEnvironmentVariable("SEER_HOST_INSTALL_DIR", Path.GetDirectoryName(GetType(ResourceTests).Assembly.Location))
        Dim handle As Long
        ' The lambda covers both the constructor and the read, so the exception may come from
        ' either.
        Assert.Throws(Of UnauthorizedAccessException)(Function() New SEERResourceClass("DTSEERV19", "Report.drx").ReadResourceString(handle))
    End Sub

    <Fact>
    Public Sub MissingModuleGivesNothing()
        ' A fresh, empty folder, so no ResDLLs module can be found.
        Environment.SetEnvironmentVariable("SEER_HOST_INSTALL_DIR", Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName)
        LangID.DefaultLangID = 1033
        Dim res As New SEERResourceClass("ELTEBEX", "Report.drx")
        Dim handle As Long
        ' A missing module gives "", and the handle stays 0; loading with handle 0 also gives "",
        ' and no handle is kept.
        Assert.Equal("", res.ReadResourceString(handle))
        Assert.Equal(0L, handle)
        Assert.Equal("", res.LoadResourceString(handle, 1))
        Assert.Equal(0, res.GetResourceHandle())
    End Sub

End Class
