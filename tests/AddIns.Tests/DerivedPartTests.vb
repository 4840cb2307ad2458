''' <summary>
''' Drives the DerivedPart add-in through the host: its button's place on the command bars, deriving
''' a chosen part file into the active part, cancelling the file dialog, and COM registration. The
''' file dialog is filled by "file" and closed by "press".
''' </summary>
Public Class DerivedPartTests
    ''' <summary>
    ''' The CLSID key that "register" should write and "unregister" remove.
    ''' </summary>
    Private Const AddInKey As String = "CLSID\{95413AE5-1C63-4373-A614-2649F5BF8AA6}"

    <Fact>
    Public Sub TheChosenPartFileIsDerivedIntoTheActivePart()
        Dim partFile As String = Path.Combine(Path.GetTempPath(), "bracket.ipt")
        File.WriteAllText(partFile, "part")
        Dim output As String = Host.Run("DerivedPartSP.dll", "reset", "part", "click DerivedPart_SP:DerivedPart", "file " & partFile, "press OK", "show")

        ' The bars are printed once at activation and again after "reset"; the button comes back
        ' on the part feature bar only, and both tools menus stay empty.
        Assert.Contains("PMxPartFeatureCmdBar: DerivedPart_SP:DerivedPart" & vbLf & "PartToolsMenu: " & vbLf & "DrawingMangerToolsMenu: " & vbLf & "> reset" & vbLf &
                        "PMxPartFeatureCmdBar: DerivedPart_SP:DerivedPart" & vbLf, output)
        Assert.Contains("> show" & vbLf & "derived part " & partFile & vbLf & "status bar: " & vbLf & "> quit", output)
    End Sub

    <Fact>
    Public Sub ACancelledFileDialogClosesTheFormAndLeavesThePartUnchanged()
        Dim output As String = Host.Run("DerivedPartSP.dll", "part", "click DerivedPart_SP:DerivedPart", "press Cancel", "show")

        ' After cancelling, "show" lists no derived part between its command and the status bar
        ' line.
        Assert.Contains("window opened: Open" & vbLf & "> press Cancel" & vbLf & "pressed Cancel" & vbLf & "> show" & vbLf & "status bar: " & vbLf & "> quit", output)
    End Sub

    <Fact>
    Public Sub RegisteringWritesTheAddInKeyAndUnregisteringDeletesIt()
        ' "register" calls the add-in's method marked ComRegisterFunction, as COM registration
        ' would.
        Host.Run("DerivedPartSP.dll", "register")
        Using key As RegistryKey = Registry.ClassesRoot.OpenSubKey(AddInKey)
            Assert.Equal("DerivedPart_SP.StandardAddInServer", key.GetValue(""))
            Assert.NotNull(key.OpenSubKey("Implemented Categories\{39AD2B5C-7A29-11D6-8E0A-0010B541CAA8}"))
        End Using

        Host.Run("DerivedPartSP.dll", "unregister")
        Assert.Null(Registry.ClassesRoot.OpenSubKey(AddInKey))
    End Sub
End Class
