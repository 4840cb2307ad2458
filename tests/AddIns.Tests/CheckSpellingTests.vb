Public Class CheckSpellingTests
    ' Word counts as installed while its key is there.
    Public Sub New()
        ' xunit builds a new instance for each test, so every test starts with the key present,
        ' including the one after a test that deleted it.
        Registry.ClassesRoot.CreateSubKey("Word.Application").Close()
    End Sub

    <Fact>
    Public Sub PreselectedTextIsCorrectedThroughWord()
        ' Entities are numbered in the order they are added, so "select 1 2 3 4" preselects the
        ' four kinds of text: general note, leader note, dimension text and text box.
        Dim output As String = Host.Run("GeneralTools.dll", "drawing", "note the quikc fox", "leader jumps ovr", "dimension the lazzy dog", "textbox brwn",
                                        "select 1 2 3 4", "click GeneralTools:CheckSpelling", "show")

        ' Each misspelled word is replaced and the correct words around it are kept, e.g. "ovr"
        ' becomes "or", the first suggestion, and "brwn" becomes "brawn".
        Assert.Contains("entity 1: GeneralNote: the quick fox" & vbLf & "entity 2: LeaderNote: jumps or" & vbLf &
                        "entity 3: GeneralDimension: the lazy dog" & vbLf & "entity 4: TextBox: brawn" & vbLf, output)
    End Sub

    <Fact>
    Public Sub ANonTextObjectInTheSelectionLeavesTheTextToBeChecked()
        ' The sketch is entity 1, so the note is entity 2; the sketch in the selection must not
        ' stop the note from being corrected.
        Dim output As String = Host.Run("GeneralTools.dll", "drawing", "sketch 0 0 1 0 1 1", "note the quikc fox", "select 1 2", "click GeneralTools:CheckSpelling", "show")

        Assert.Contains("entity 2: GeneralNote: the quick fox" & vbLf, output)
    End Sub

    <Fact>
    Public Sub FontSizesAreReadAndWrittenWithAPointWhateverTheUsersDecimalSeparator()
        ' The host runs as a child process and inherits this variable, so it runs with a comma as
        ' its decimal separator; the variable is cleared afterwards so other tests use the default
        ' locale.
        Environment.SetEnvironmentVariable("LANG", "de_DE.UTF-8")
        Dim output As String = Host.Run("GeneralTools.dll", "drawing", "note a <StyleOverride FontSize='0.35'>wrld</StyleOverride> b", "select 1", "click GeneralTools:CheckSpelling", "show")
        Environment.SetEnvironmentVariable("LANG", Nothing)

        ' The font size is still written "0.35" after the word inside the style run is corrected.
        Assert.Contains("entity 1: GeneralNote: a <StyleOverride FontSize='0.35'>weld</StyleOverride> b" & vbLf, output)
    End Sub

    <Fact>
    Public Sub StyleRunsLineBreaksAndFieldsKeepTheirPlacesAndUnchangedTextStaysUntouched()
        ' Note 1 mixes a bold run, a line break, a Property field and a run with two attributes;
        ' note 2 has nothing misspelled; note 3 has a misspelled word before a field.
        Dim output As String = Host.Run("GeneralTools.dll", "drawing",
                                        "note a <StyleOverride Bold='True'>brwn</StyleOverride> fox<Br/>at <Property Id='7'/> and <StyleOverride Italic='True' FontSize='0.35'>wrld</StyleOverride>",
                                        "note fine <Property Id='7'/>", "note teh <Property Id='7'/> <StyleOverride Bold='True'>brwn</StyleOverride>",
                                        "select 1 2 3", "click GeneralTools:CheckSpelling", "show")

        ' Notes that changed come back re-serialized: the field gets double quotes and a space
        ' before "/>", and the run's attributes are reordered (FontSize before Italic). Entity 2,
        ' which needed no change, keeps its markup character for character.
        Assert.Contains("entity 1: GeneralNote: a <StyleOverride Bold='True'>brawn</StyleOverride> fox<Br/>at <Property Id=""7"" /> and <StyleOverride FontSize='0.35' Italic='True'>weld</StyleOverride>" & vbLf, output)
        Assert.Contains("entity 2: GeneralNote: fine <Property Id='7'/>" & vbLf, output)
        Assert.Contains("entity 3: GeneralNote: the <Property Id=""7"" /> <StyleOverride Bold='True'>brawn</StyleOverride>" & vbLf, output)
    End Sub

    <Fact>
    Public Sub WithNothingPreselectedThePickedTextIsCheckedAndOtherPicksAreRefused()
        ' In the drawing, clicking with nothing preselected waits for a pick and checks the picked
        ' note; in the part, the picked sketch is refused with a message box, which "press OK"
        ' closes.
        Dim output As String = Host.Run("GeneralTools.dll", "drawing", "note the quikc fox", "click GeneralTools:CheckSpelling", "pick 1", "show",
                                        "part", "sketch 0 0 1 0 1 1", "click GeneralTools:CheckSpelling", "pick 1", "press OK")

        Assert.Contains("entity 1: GeneralNote: the quick fox" & vbLf, output)
        ' The host prints a new window as its title, then the message box text after a colon; the
        ' title here is "GeneralTools".
        Assert.Contains("window opened: GeneralTools: Please select a text object.", output)
    End Sub

    <Fact>
    Public Sub WithoutWordTheUserIsToldToInstallIt()
        ' Removing the key makes Word count as not installed for this run only; it is put back
        ' straight after.
        Registry.ClassesRoot.DeleteSubKeyTree("Word.Application")
        Dim output As String = Host.Run("GeneralTools.dll", "drawing", "note the quikc fox", "select 1", "click GeneralTools:CheckSpelling", "press OK", "show")
        Registry.ClassesRoot.CreateSubKey("Word.Application").Close()

        Assert.Contains("window opened: GeneralTools: You need to install microsoft Word first.", output)
        ' The note stays misspelled, and the same message also goes to the status bar.
        Assert.Contains("entity 1: GeneralNote: the quikc fox" & vbLf & "status bar: You need to install microsoft Word first." & vbLf, output)
    End Sub
End Class
