Imports System.Windows.Forms
Imports System.Xml
Imports Word = Microsoft.Office.Interop.Word

Friend Class CheckSpellCmd
    Inherits Command


    ''' <summary>
    ''' True means CheckSpellProc reads the items from the active document's SelectSet; False means
    ''' it reads m_JustSelectedEntities, which SelectEvents_OnSelect stores.
    ''' </summary>
    Private m_CheckSelectSet As Boolean
    Private m_JustSelectedEntities As Inventor.ObjectsEnumerator
    ''' <summary>
    ''' Typed into Word in place of each non-text element; its length also sets how far the rebuild
    ''' loop jumps once it finds one.
    ''' </summary>
    Private Const strPropertyValue As String = "<Property Value>"
    ''' <summary>
    ''' Scale between drawing font sizes and Word point sizes, used in both directions.
    ''' </summary>
    Private Const conSizeFactor As Single = 10.0!
    ''' <summary>
    ''' Font name of the current item's text style. CheckSpellProc sets it per item before
    ''' MakeStyleXML compares against it; an item type not handled there leaves the previous value
    ''' in place.
    ''' </summary>
    Private strDefaultName As String


    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub StartCommand()
        MyBase.StartCommand()


        ' Word counts as installed when HKEY_CLASSES_ROOT holds a Word.Application key.
        If IsWordInstalled() = False Then
            MsgBox("You need to install microsoft Word first.", MsgBoxStyle.Exclamation)
            Globals.InventorApplication.StatusBarText = "You need to install microsoft Word first."
            Exit Sub
        End If


        ' TextIsPreSelected also sets this, but it is assigned first so the select set is the
        ' source whenever the pre-selection path runs.
        m_CheckSelectSet = True

        If TextIsPreSelected() = True Then
            ExecuteCommand()
        Else
            ' Otherwise SelectEvents_OnSelect picks the items when the user selects something.
            SubscribeToEvent(InteractionTypeEnum.kSelection)
        End If

    End Sub

    ''' <summary>
    ''' Runs the whole check synchronously and then ends the command, whichever path called it.
    ''' </summary>
    Public Overrides Sub ExecuteCommand()
        StartSpellChecker()
        StopCommand()
    End Sub


    ''' <summary>
    ''' Stops at the first DrawingNote, TextBox or GeneralDimension and hands the whole enumerator
    ''' to CheckSpellProc, so non-text entities in the same pick are passed too and skipped there by
    ''' type. TextBoxProxy, which TextIsPreSelected accepts, is not in this list.
    ''' </summary>
    Public Overrides Sub SelectEvents_OnSelect(ByVal JustSelectedEntities As Inventor.ObjectsEnumerator, ByVal SelectionDevice As Inventor.SelectionDeviceEnum, ByVal ModelPosition As Inventor.Point, ByVal ViewPosition As Inventor.Point2d, ByVal View As Inventor.View)

        Dim i As Integer
        Dim newObject As Object

        For i = 1 To JustSelectedEntities.Count
            newObject = JustSelectedEntities.Item(i)
            If (TypeOf newObject Is Inventor.DrawingNote Or TypeOf newObject Is Inventor.TextBox Or TypeOf newObject Is Inventor.GeneralDimension) = True Then
                m_CheckSelectSet = False
                m_JustSelectedEntities = JustSelectedEntities

                ExecuteCommand()
                Exit Sub
            End If
        Next

        MsgBox("Please select a text object.")

    End Sub

    ''' <summary>
    ''' Returns True as soon as one select-set entry is a note, text box, text box proxy or general
    ''' dimension; an empty select set gives False.
    ''' </summary>
    Private Function TextIsPreSelected() As Boolean
        Dim SelectSet As Inventor.SelectSet
        Dim i As Integer
        Dim newObject As Object

        SelectSet = Globals.InventorApplication.ActiveDocument.SelectSet
        For i = 1 To SelectSet.Count
            newObject = SelectSet.Item(i)
            If (TypeOf newObject Is Inventor.DrawingNote Or TypeOf newObject Is Inventor.TextBox Or TypeOf newObject Is Inventor.TextBoxProxy Or TypeOf newObject Is Inventor.GeneralDimension) = True Then
                m_CheckSelectSet = True
                TextIsPreSelected = True
                Exit Function
            End If
        Next

        TextIsPreSelected = False
    End Function

    Private Function IsWordInstalled() As Boolean
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim CheckKey As Microsoft.Win32.RegistryKey


        RegKey = Microsoft.Win32.Registry.ClassesRoot
        CheckKey = RegKey.OpenSubKey("Word.Application")

        If CheckKey Is Nothing Then
            'ELSE key not found 
            IsWordInstalled = False
        Else
            'ELSE it was found.......
            IsWordInstalled = True
        End If

        ' Only the key's existence is tested; the opened key is closed to release the handle.
        If Not CheckKey Is Nothing Then CheckKey.Close()
    End Function

    Private Sub StartSpellChecker()
        CheckSpellProc()
    End Sub

    ''' <summary>
    ''' True when both fonts match in name, size, underline, bold and italic. A Nothing on either
    ''' side counts as a mismatch, which makes the rebuild close and reopen a StyleOverride.
    ''' </summary>
    Private Function CheckStyle(ByRef Present As Word.Font, ByRef Standard As Word.Font) As Boolean

        If Present Is Nothing Or Standard Is Nothing Then
            CheckStyle = False
            Exit Function
        End If

        With Present
            If .Name <> Standard.Name Or .Size <> Standard.Size Or .Underline <> Standard.Underline Or .Bold <> Standard.Bold Or .Italic <> Standard.Italic Then
                CheckStyle = False
                Exit Function
            End If
        End With
        CheckStyle = True
    End Function

    ''' <summary>
    ''' Returns only the opening StyleOverride tag, with attributes for whatever differs from the
    ''' item's defaults, or an empty string when nothing does; the caller appends the closing tag.
    ''' For a 12.5 pt bold font named as strDefaultName, the result is &lt;StyleOverride
    ''' FontSize='1.25' Bold='True'&gt;.
    ''' </summary>
    Private Function MakeStyleXML(ByRef Style As Word.Font) As String
        Dim strXML As String = ""

        With Style
            If .Name <> strDefaultName Then strXML = strXML & " Font='" & .Name & "'"
            ' Dividing by conSizeFactor turns Word points back into drawing units, 12.5 -> 1.25.
            If .Size <> conSizeFactor Then strXML = strXML & " FontSize='" & (.Size / conSizeFactor).ToString(Globalization.CultureInfo.InvariantCulture) & "'"
            If .Underline Then strXML = strXML & " Underline='True'"
            If .Bold Then strXML = strXML & " Bold='True'"
            If .Italic Then strXML = strXML & " Italic='True'"
            If strXML <> "" Then
                strXML = "<StyleOverride" & strXML & ">"
            End If
        End With
        MakeStyleXML = strXML
    End Function

    ''' <summary>
    ''' Checks each item in turn in one reused Word document. Finally always closes that document,
    ''' and quits Word when no other document is open in it.
    ''' </summary>
    Private Sub CheckSpellProc()

        Dim oWordApp As Word.Application = Nothing
        Dim oWorkDoc As Word.Document = Nothing

        Try
            Dim SelectSet As Inventor.SelectSet = Nothing
            ' Read up front; on the event path this stays Nothing and the stored enumerator is
            ' used instead.
            If m_CheckSelectSet = True Then SelectSet = Globals.InventorApplication.ActiveDocument.SelectSet

            If oWordApp Is Nothing Then
                ' oWordApp is always Nothing here, so each run creates its own Word instance.
                oWordApp = New Word.Application
            End If

            oWordApp.Visible = False

            Try
                oWorkDoc = oWordApp.Documents.Add
            Catch ex As Exception
                MsgBox("Add word document to exist application failed")
                ' Leaving here still runs the outer Finally, which quits Word if it has no
                ' documents.
                Exit Sub
            End Try
           

            ' Normal window state with the window moved far above the screen keeps Word out of
            ' sight while its window is given focus for the check.
            oWordApp.WindowState = 0
            oWordApp.Top = -3000
            oWordApp.ActiveWindow.SetFocus()

            Dim i As Integer
            Dim NumberOfItems As Integer
            Dim ItemsToCheck As Array

            If m_CheckSelectSet = True Then
                NumberOfItems = SelectSet.Count

                ' Index 0 is left empty so the array uses the same 1-based positions as the
                ' Inventor collections.
                ItemsToCheck = Array.CreateInstance(GetType(Object), NumberOfItems + 1)

                For i = 1 To NumberOfItems
                    ItemsToCheck.SetValue(SelectSet.Item(i), i)
                Next
            Else
                NumberOfItems = m_JustSelectedEntities.Count

                ItemsToCheck = Array.CreateInstance(GetType(Object), NumberOfItems + 1)

                For i = 1 To NumberOfItems
                    ItemsToCheck.SetValue(m_JustSelectedEntities.Item(i), i)
                Next
            End If

            Dim oNewObject As Object
            Dim lNodeIndex As Long
            Dim strUnchecked As String
            Dim strChecked As String
            Dim oNode As Xml.XmlNode
            Dim colChildNodes As Xml.XmlNodeList
            Dim oAttr As Xml.XmlAttribute
            Dim FieldXmlColl As System.Collections.Specialized.StringCollection
            Dim oXMLDoc As Xml.XmlDocument

            For i = 1 To NumberOfItems

                oNewObject = ItemsToCheck.GetValue(i)

                'get a items default style with an alternative method for GeneralDimension
                If TypeOf oNewObject Is Inventor.GeneralDimension Then
                    'Need this method for GeneralDimension
                    strDefaultName = oNewObject.Style.TextStyle.Font
                ElseIf TypeOf oNewObject Is Inventor.GeneralNote Then
                    strDefaultName = oNewObject.TextStyle.Font
                ElseIf TypeOf oNewObject Is Inventor.LeaderNote Then
                    strDefaultName = oNewObject.DimensionStyle.TextStyle.Font
                ElseIf TypeOf oNewObject Is Inventor.TextBox Then
                    strDefaultName = oNewObject.Style.Font
                End If

                ' Items of other types, which the select-set path can pass, are skipped without
                ' touching Word.
                If (TypeOf oNewObject Is Inventor.DrawingNote Or TypeOf oNewObject Is Inventor.TextBox Or TypeOf oNewObject Is Inventor.GeneralDimension) = True Then

                    oXMLDoc = New Xml.XmlDocument
                    ' The TextBoxString root wraps the note's markup fragment so it parses as one
                    ' document, with no external resources resolved.
                    oXMLDoc.XmlResolver = Nothing
                    ' Whitespace alone between two elements is kept: being neither text nor a
                    ' StyleOverride, it goes through Word as a placeholder below.
                    oXMLDoc.PreserveWhitespace = True
                    If TypeOf oNewObject Is Inventor.GeneralDimension Then
                        'This should be FormattedText is change to the text property
                        oXMLDoc.LoadXml("<TextBoxString>" + oNewObject.Text.FormattedText + "</TextBoxString>")

                    Else
                        oXMLDoc.LoadXml("<TextBoxString>" + oNewObject.FormattedText + "</TextBoxString>")
                    End If


                    With oWorkDoc
                        ' Word is cleared for each item so only this item's text is checked and
                        ' read back.
                        .Range.Delete()
                    End With

                    Dim oSel As Word.Selection = oWordApp.Selection

                    oNode = Nothing
                    ' Only the root's direct children are walked. Markup nested inside a
                    ' StyleOverride is typed as its InnerText, except a field that is its first
                    ' child, whose OuterXml is queued whole.
                    colChildNodes = oXMLDoc.ChildNodes(0).ChildNodes
                    FieldXmlColl = New System.Collections.Specialized.StringCollection

                    For lNodeIndex = 0 To colChildNodes.Count - 1
                        oNode = colChildNodes.Item(lNodeIndex)

                        With oSel.Font
                            ' Each property is reset to the default first. A missing attribute, or
                            ' a text node with no attributes, throws when read, and the catch
                            ' keeps that default.
                            .Name = strDefaultName

                            Try
                                oAttr = oNode.Attributes.ItemOf("Font")
                                .Name = oAttr.InnerText
                            Catch ex As Exception
                                oAttr = Nothing
                            End Try

                            ' Word point sizes are the drawing font sizes times conSizeFactor, so
                            ' FontSize 0.35 is typed as 3.5 pt. The reset value 10 stands for
                            ' FontSize 1, which MakeStyleXML treats as default and leaves out.
                            .Size = conSizeFactor
                            Try
                                oAttr = oNode.Attributes.ItemOf("FontSize")
                                .Size = Convert.ToSingle(oAttr.InnerText, Globalization.CultureInfo.InvariantCulture) * conSizeFactor
                            Catch ex As Exception
                                oAttr = Nothing
                            End Try

                            .Bold = 0
                            Try
                                oAttr = oNode.Attributes.ItemOf("Bold")
                                If oAttr.InnerText.Equals("True") Then
                                    .Bold = -1
                                End If
                            Catch ex As Exception
                                oAttr = Nothing
                            End Try

                            .Italic = 0
                            Try
                                oAttr = oNode.Attributes.ItemOf("Italic")
                                If oAttr.InnerText.Equals("True") Then
                                    .Italic = -1
                                End If
                            Catch ex As Exception
                                oAttr = Nothing
                            End Try

                            .Underline = 0
                            Try
                                oAttr = oNode.Attributes.ItemOf("Underline")
                                If oAttr.InnerText.Equals("True") Then
                                    .Underline = -1
                                End If
                            Catch ex As Exception
                                oAttr = Nothing
                            End Try

                        End With

                        If oNode.Name.Equals("Br") Then
                            ' Br becomes a paragraph mark, which the rebuild turns back into
                            ' <Br/>.
                            oSel.TypeText(vbCr)
                        ElseIf oNode.Name.Equals("StyleOverride") = False And oNode.Name.Equals("#text") = False Then
                            ' Property fields and other non-text elements are typed as this
                            ' placeholder, and their XML is queued in FieldXmlColl. On rebuild,
                            ' each placeholder found takes the next queued entry in order, so the
                            ' check must leave the placeholder text unchanged.
                            oSel.TypeText(strPropertyValue)
                            FieldXmlColl.Add(oNode.OuterXml)
                        Else
                            If oNode.HasChildNodes = True Then
                                If oNode.FirstChild.Name.Equals("StyleOverride") = False And oNode.FirstChild.Name.Equals("#text") = False Then
                                    oSel.TypeText(strPropertyValue)
                                    FieldXmlColl.Add(oNode.FirstChild.OuterXml)
                                ElseIf oNode.InnerText.Equals("") Then
                                    ' An empty text node or StyleOverride still takes one space in
                                    ' Word.
                                    oSel.TypeText(" ")
                                Else
                                    oSel.TypeText(oNode.InnerText)
                                End If
                            Else
                                If oNode.InnerText.Equals("") Then
                                    oSel.TypeText(" ")
                                Else
                                    oSel.TypeText(oNode.InnerText)
                                End If
                            End If
                        End If

                    Next

                    strUnchecked = oWorkDoc.Range.Text
                    ' CheckGrammar runs Word's spelling and grammar check on the whole document;
                    ' the text is read again after it returns.
                    oWorkDoc.CheckGrammar()

                    strChecked = oWorkDoc.Range.Text
                    oWordApp.Visible = False

                    ' An empty Word document reads as a lone paragraph mark, so length 1 means
                    ' there is nothing to write back. Unchanged text also leaves the item as it
                    ' was.
                    If strChecked.Length <> 1 And strChecked <> strUnchecked Then

                        Dim lpItem As Long
                        Dim strStyleOverride As String
                        Dim strSpellCheckedXML As String
                        Dim lCurrentField As Long

                        strStyleOverride = ""
                        strSpellCheckedXML = ""
                        lpItem = 1
                        lCurrentField = 0

                        ' Style of character 1; the text branches emit it just before writing that
                        ' first character.
                        strStyleOverride = MakeStyleXML(oWorkDoc.Characters(lpItem).Font)


                        ' The document's own final paragraph mark is not part of the item's text.
                        For lpItem = 1 To oWorkDoc.Characters.Count - 1
                            If oWorkDoc.Characters(lpItem).Text = vbCr Then
                                If strStyleOverride <> "" And lpItem > 1 Then
                                    strSpellCheckedXML = strSpellCheckedXML & "</StyleOverride>"
                                    strStyleOverride = ""
                                End If

                                strSpellCheckedXML = strSpellCheckedXML & "<Br/>"
                            ElseIf oWorkDoc.Characters(lpItem).Text = "<" And lpItem + strPropertyValue.Length <= oWorkDoc.Characters.Count Then
                                If strChecked.Substring(lpItem - 1, strPropertyValue.Length).Equals(strPropertyValue) Then

                                    If strStyleOverride <> "" And lpItem > 1 Then
                                        strSpellCheckedXML = strSpellCheckedXML & "</StyleOverride>"
                                        strStyleOverride = ""
                                    End If

                                    strStyleOverride = MakeStyleXML(oWorkDoc.Characters(lpItem).Font)

                                    strSpellCheckedXML = strSpellCheckedXML & strStyleOverride
                                    ' Jumps to the placeholder's last character, so Next continues
                                    ' after it and the style check below compares that character
                                    ' with the following one.
                                    lpItem = lpItem + (strPropertyValue.Length - 1)

                                    ' Fields are restored in the order they were queued. The field
                                    ' gets its own StyleOverride when the placeholder's font
                                    ' differs from the defaults.
                                    strSpellCheckedXML = strSpellCheckedXML & FieldXmlColl.Item(lCurrentField)
                                    lCurrentField = lCurrentField + 1

                                    If strStyleOverride <> "" Then
                                        strSpellCheckedXML = strSpellCheckedXML & "</StyleOverride>"
                                        strStyleOverride = ""
                                    End If
                                Else
                                    If strStyleOverride <> "" And lpItem = 1 Then
                                        strSpellCheckedXML = strSpellCheckedXML & strStyleOverride
                                    End If
                                    strSpellCheckedXML = strSpellCheckedXML & oWorkDoc.Characters(lpItem).Text
                                End If
                            Else
                                If strStyleOverride <> "" And lpItem = 1 Then
                                    strSpellCheckedXML = strSpellCheckedXML & strStyleOverride
                                End If
                                strSpellCheckedXML = strSpellCheckedXML & oWorkDoc.Characters(lpItem).Text
                            End If

                            ' Before the last content character, a font change between this
                            ' character and the next closes any open override and opens one for
                            ' the next; at the last character, any open override is closed. For H
                            ' followed by a bold i, this yields H<StyleOverride
                            ' Bold='True'>i</StyleOverride>.
                            If lpItem < oWorkDoc.Characters.Count - 1 Then
                                If CheckStyle(oWorkDoc.Characters(lpItem).Font, oWorkDoc.Characters(lpItem + 1).Font) = False Then
                                    If strStyleOverride <> "" Then
                                        strSpellCheckedXML = strSpellCheckedXML & "</StyleOverride>"
                                        strStyleOverride = ""
                                    End If
                                    strStyleOverride = MakeStyleXML(oWorkDoc.Characters(lpItem + 1).Font)
                                    strSpellCheckedXML = strSpellCheckedXML & strStyleOverride
                                End If
                            ElseIf strStyleOverride <> "" Then
                                strSpellCheckedXML = strSpellCheckedXML & "</StyleOverride>"
                                strStyleOverride = ""
                            End If

                        Next

                        If TypeOf oNewObject Is Inventor.GeneralDimension Then
                            ' Dimensions keep their formatted text on the Text object, other items
                            ' on the item itself.
                            oNewObject.Text.FormattedText = strSpellCheckedXML
                        Else
                            oNewObject.FormattedText = strSpellCheckedXML

                        End If
                    End If

                    ItemsToCheck.SetValue(oNewObject, i)

                End If

            Next

        Catch ex As Exception
            ' Any failure ends the loop; items already written back keep their new text.
            MessageBox.Show("An error has occured: " & ex.Message, "Spell Checker")
        Finally
            If Not oWorkDoc Is Nothing Then
                ' Marking the document saved lets Close go through without a save prompt.
                oWorkDoc.Saved = True
                If Not oWordApp Is Nothing Then oWordApp.Visible = False
                oWorkDoc.Close()
            End If
            If Not oWordApp Is Nothing Then
                ' Word is quit only when no other document is open in it; otherwise it is made
                ' visible again.
                If oWordApp.Documents.Count = 0 Then
                    oWordApp.Quit()
                    oWordApp = Nothing
                Else
                    oWordApp.Visible = True
                End If
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The command is offered on the context menu only when the select set already holds text; the
    ''' call also sets m_CheckSelectSet to True.
    ''' </summary>
    Public Overrides Function AddToContextMenu() As Boolean

        AddToContextMenu = TextIsPreSelected()

    End Function

End Class
