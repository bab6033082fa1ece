<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The Engineering Reference folders.</summary>
Public Class RegistryTests

    <Fact>
    Public Sub FoldersComeFromTheInstallFolder()
        ' The Par and Data folders are expected under the parent of the install folder, so the
        ' install folder is made one level down as root\Program, and only the resource folder 0409
        ' is created, which is language 1033 written as four hexadecimal digits.
        Dim root = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim install = Path.Combine(root, "Program")
        Directory.CreateDirectory(Path.Combine(install, "ResDLLs", "0409"))
        ' The environment variable and the LangID defaults are shared by the whole process, which
        ' is why the assembly turns off test parallelization.
        Environment.SetEnvironmentVariable("SEER_HOST_INSTALL_DIR", install)
        LangID.DefaultLangID = 1033
        LangID.DefaultNeutralLangID = 0

        Dim reg As New SEERRegistryClass("DTSEERV19")
        Assert.Equal(root & "\Engineering Reference\Par", reg.ReadRegistryKey(SEERRegistryClass.RegistryKeyString.ParPath))
        Assert.Equal(root & "\Engineering Reference\Data", reg.ReadRegistryKey(SEERRegistryClass.RegistryKeyString.DataPath))
        Assert.Equal(install & "\ResDLLs\0409", reg.ReadRegistryKey(SEERRegistryClass.RegistryKeyString.ResourcePath))
        ' No 0407 folder: the neutral language's folder.
        LangID.DefaultLangID = 1031
        ' Language 1031 is 0407 in hexadecimal and has no folder, so the path falls back to the
        ' neutral language 0, written 0000; the expected folder does not have to exist.
        Assert.Equal(install & "\ResDLLs\0000", reg.ReadRegistryKey(SEERRegistryClass.RegistryKeyString.ResourcePath))
    End Sub

    <Fact>
    Public Sub WrongPasswordAndNoInstallFolderGiveFalse()
        ' The install folder exists but the password is refused: the read gives the text "False"
        ' and shows one message box.
        Environment.SetEnvironmentVariable("SEER_HOST_INSTALL_DIR", Path.GetTempPath())
        ' Closing shuts each modal box, and Captions counts the boxes, so the count shows how many
        ' were shown.
        Using boxes = ModalForms.Closing()
            Assert.Equal("False", New SEERRegistryClass("ELTEBEX").ReadRegistryKey(SEERRegistryClass.RegistryKeyString.ParPath))
            Assert.Single(boxes.Captions)

            ' With the variable unset, the install folder is "", which also gives "False", but the
            ' count stays at one, so no box is shown for a missing install folder.
            Environment.SetEnvironmentVariable("SEER_HOST_INSTALL_DIR", Nothing)
            Assert.Equal("False", New SEERRegistryClass("DTSEERV19").ReadRegistryKey(SEERRegistryClass.RegistryKeyString.ParPath))
            Assert.Single(boxes.Captions)
        End Using
    End Sub

End Class
