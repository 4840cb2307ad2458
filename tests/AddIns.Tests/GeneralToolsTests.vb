''' <summary>
''' Checks where GeneralTools puts its buttons on the command bars at activation and after a reset,
''' and when it adds CheckSpelling to the context menu. Bars is the listing expected at both of
''' those times.
''' </summary>
Public Class GeneralToolsTests
    Private Const Bars As String = "PMxPartFeatureCmdBar: " & vbLf & "PartToolsMenu: GeneralTools:PitchHelix, GeneralTools:CheckSpelling" & vbLf & "DrawingMangerToolsMenu: GeneralTools:CheckSpelling" & vbLf

    <Fact>
    Public Sub ActivatePutsTheButtonsOnTheToolsMenusAndAResetPutsThemBack()
        Dim output As String = Host.Run("GeneralTools.dll", "reset")

        Assert.Contains("activated GeneralTools.GeneralTools.StandardAddInServer" & vbLf & Bars & "> reset" & vbLf & Bars, output)
    End Sub

    <Fact>
    Public Sub TheContextMenuOffersCheckSpellingOnlyWithTextPreselected()
        Dim output As String = Host.Run("GeneralTools.dll", "drawing", "note hello", "menu", "select 1", "menu")

        ' With nothing selected, the context menu comes back empty.
        Assert.Contains("> menu" & vbLf & "ContextMenu: " & vbLf & "> select 1", output)
        Assert.Contains("> menu" & vbLf & "ContextMenu: GeneralTools:CheckSpelling" & vbLf, output)
    End Sub
End Class
