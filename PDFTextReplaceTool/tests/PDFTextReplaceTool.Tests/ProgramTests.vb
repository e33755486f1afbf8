Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports VelneLia
Imports Xunit

Public Class ProgramTests
    ''' <summary>
    ''' Reads decoded stream bytes as single-byte text, so search strings in the asserts line up
    ''' with the stream's bytes.
    ''' </summary>
    Private Shared ReadOnly Latin As Encoding = Encoding.GetEncoding(1252)

    Private Shared Function CopyOfLetter() As String
        ' Each call copies the fixture into its own GUID-named temp folder, so tests never share a
        ' file, and outputs written beside the copy stay apart too.
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "pdftrt-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Dim FileName As String = Path.Combine(Folder, "letter.pdf")
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "letter.pdf"), FileName)
        Return FileName
    End Function

    ''' <summary>
    ''' The decoded content streams of every page, joined.
    ''' </summary>
    Private Shared Function PagesText(ByVal FileName As String) As String
        Dim Text As String = ""
        Using Pdf As New PDFManipulations(FileName, "")
            Pdf.Document.Parse()
            For Page As Integer = 1 To Pdf.PagesCount()
                ' Each page identifier is resolved to its object, and the page's Contents value is
                ' parsed as a list of references. Every referenced stream is decoded and appended
                ' with a line feed, so asserts can search all pages at once.
                Dim PageObject As PDFObject = Pdf.Document.Objects(Pdf.Document.GetObjectIndex(Pdf.PageIdentifier(Page)))
                For Each Content As String In New TextMethods().ParseArray(PageObject.DictionaryValue.ValueOf("Contents", -1))
                    Text &= Latin.GetString(Pdf.Document.GetStream(Content)) & vbLf
                Next
            Next
        End Using
        Return Text
    End Function

    Private Shared Function Invoke(ByVal Form As Object, ByVal Name As String, ByVal ParamArray Args() As Object) As Object
        ' Reflection reaches non-public handlers. A misspelled name makes GetMethod return
        ' Nothing, and the call then fails with a NullReferenceException instead of a clear
        ' message.
        Return Form.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(Form, Args)
    End Function

    Private Shared Function Field(ByVal Form As Object, ByVal Name As String) As Object
        ' Only non-public instance fields are searched, so a public field of that name would not
        ' be found.
        Return Form.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Form)
    End Function

    Private Shared Function LoadedForm() As TextReplacer
        Dim Form As New TextReplacer
        ' The form is never shown, so its Load handler is run by hand to perform the setup the
        ' other calls rely on.
        Invoke(Form, "TextReplacer_Load", Form, EventArgs.Empty)
        Return Form
    End Function

    <Fact>
    Public Sub CommandLineRunSavesTheChangedCopyWithTheWatermark()
        Dim Source As String = CopyOfLetter()
        Dim Target As String = Path.Combine(Path.GetDirectoryName(Source), "out")
        Dim Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PDFTextReplaceTool.exe")
        ' Arguments are source file, find text, replacement and target folder. The replacement is
        ' quoted because it contains a space.
        Dim Start As New Diagnostics.ProcessStartInfo("mono", """" & Exe & """ """ & Source & """ World ""Planet Earth"" """ & Target & """")
        Start.UseShellExecute = False
        Using Run As Diagnostics.Process = Diagnostics.Process.Start(Start)
            ' WaitForExit returns False after two minutes, failing the test instead of letting it
            ' hang.
            Assert.True(Run.WaitForExit(120000))
        End Using
        Dim Text As String = PagesText(Path.Combine(Target, "letter.pdf"))
        Assert.Contains("(Hello Planet Earth) Tj", Text)
        Assert.Contains("(Planet Earth)] TJ", Text)
        ' Splitting on the marker gives one more piece than there are occurrences, so this asserts
        ' exactly two.
        Assert.Equal(2, Text.Split(New String() {"(WelveFen.example) Tj"}, StringSplitOptions.None).Length - 1)
        ' The run must write only to the target and leave the source copy unchanged.
        Assert.DoesNotContain("Planet", PagesText(Source))
    End Sub

    <Fact>
    Public Sub StartReplacesTheAdvancedPairsThenTheFullText()
        Dim Source As String = CopyOfLetter()
        Using Form As TextReplacer = LoadedForm()
            AppValidator.AppCompGSI()
            ' Sub-items 3 and 4 both start as the source path. After Start, sub-item 1 holds the
            ' status and sub-item 4 the saved file's path.
            Form.ListView1.Items.Add(New ListViewItem(New String() {"letter.pdf", "", "", Source, Source}))
            Form.TabControl1.SelectedIndex = 1
            Form.ListView2.Items.Insert(0, New ListViewItem(New String() {"Hello", "Hi"}))
            ' Case-sensitive matching means the "Hi" produced by the first pair does not match
            ' "hi", so no "Bye" appears.
            Form.ListView2.Items.Insert(1, New ListViewItem(New String() {"hi", "Bye"}))
            Form.FindWhatText.Text = "World"
            Form.ReplaceWithText.Text = "All"
            Form.isCaseSensitive.Checked = True
            ' Only page 2 is processed, which is why the plain "(Hello World) Tj" is expected to
            ' survive elsewhere.
            Form.CustomPagesList.Text = "2"
            Form.DestinationFolder = Path.GetDirectoryName(Source) & Path.DirectorySeparatorChar & "Changed"
            Invoke(Form, "Start")
            Assert.Equal("Saved", Form.ListView1.Items(0).SubItems(1).Text)
            Assert.Equal("2", Form.ListView1.Items(0).SubItems(2).Text)
            Dim Text As String = PagesText(Form.ListView1.Items(0).SubItems(4).Text)
            Assert.Contains("(Hello World) Tj", Text)
            ' Shows the replacement working inside a TJ array, where the text is split into runs
            ' with spacing numbers between them.
            Assert.Contains("[(Hi ) -20 (  ) 30 (All  )] TJ", Text)
            Assert.Contains("(WelveFen.example) Tj", Text)
        End Using
    End Sub

    <Fact>
    Public Sub LicenceKeysAreCheckedByShapeAndByThisMachinesSerial()
        Dim Validator As New EnDe.AppValidatorClass
        Assert.True(Validator.isLicenseKey("1234-5678-9012"))
        ' Keys must be three groups of four characters joined by dashes. A key with no dashes or a
        ' five-character group is rejected.
        Assert.False(Validator.isLicenseKey("123456789012"))
        Assert.False(Validator.isLicenseKey("1234-56789-012"))
        Assert.Equal("334", Validator.CompressCode("1234", 3))
        Validator.AppCompGSI()
        Assert.Matches("^991\d{13}$", Validator.AppSerialNumber)
        ' Both serials are checked only by pattern: "991" followed by 13 or 17 digits.
        Assert.Matches("^991\d{17}$", Validator.CompSerialNumber)
        Validator.CheckMe()
        Assert.False(Validator.cpass)
        Assert.Equal("", Validator.UserName)
        Using Dialog As New RegisterForm
            Dialog.LicenseKey.Text = "1234-5678-9012"
            ' The activate button follows the key's shape as it is typed. One character short
            ' disables it again.
            Assert.True(Dialog.ActivateIt.Enabled)
            Dialog.LicenseKey.Text = "1234-5678-901"
            Assert.False(Dialog.ActivateIt.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CustomPagesComeFromTheList()
        Using Form As TextReplacer = LoadedForm()
            Form.CustomPagesList.Text = "1,3"
            ' Typing into the list checks the custom-pages option without a separate click.
            Assert.True(Form.RadioButtonCustomPages.Checked)
            Assert.True(CBool(Invoke(Form, "SetCustomPages")))
            Assert.Equal(New Integer() {1, 3}, Field(Form, "CustomPages"))
            Form.CustomPagesList.Text = ""
            Assert.True(CBool(Invoke(Form, "SetCustomPages")))
            ' Empty text still counts as success and yields an empty page array rather than
            ' Nothing.
            Assert.Empty(CType(Field(Form, "CustomPages"), Integer()))
        End Using
    End Sub

    <Fact>
    Public Sub PathsAreShortenedAndJoinedOnThisSystemsSeparator()
        Dim Separator As Char = Path.DirectorySeparatorChar
        Using Form As TextReplacer = LoadedForm()
            ' The leading empty element gives a rooted path. The 300-character folder forces
            ' shortening.
            Dim LongPath As String = String.Join(Separator, New String() {"", "home", New String("d"c, 300), "reports", "letter.pdf"})
            Dim ShortPath As String = Form.GetShortFilePath(LongPath)
            Assert.EndsWith(Separator & "..." & Separator & "reports" & Separator & "letter.pdf", ShortPath)
            Form.DestinationFolder = Separator & "out"
            ' Only the file name is kept and joined to DestinationFolder, so even a shortened
            ' "..." path produces a usable target.
            Assert.Equal(Separator & "out" & Separator & "letter.pdf", Invoke(Form, "GetNewFileName", ShortPath))
        End Using
    End Sub

    <Fact>
    Public Sub ByteSearchesTextRunsAndCropBoxNumbersAreReadAsWritten()
        ' "a" matches at 0, but "b" is found at 2, not 1. The search restarts one past the old
        ' start, finds no further "a", and returns -1.
        Assert.Equal(-1, Misc.FindString(Latin.GetBytes("a.b"), "ab"))
        Assert.Equal(1, Misc.FindString(Latin.GetBytes("aab"), "ab"))
        ' Scanning back from the end, the final "b" matches, "b" then fails against "b", and the
        ' scan resumes to match "ab" at 1.
        Assert.Equal(1, Misc.FindStringRev(Latin.GetBytes("xabb"), "ab"))
        Assert.Equal(0, Misc.FindStringRev(Latin.GetBytes("abx"), "ab"))
        Assert.Equal("abcd", Misc.StreamToTextOnly("(ab) x (cd)"))
        Dim Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' German culture uses a comma decimal separator. GetCropBox must still read "-1.5" through
        ' the invariant culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.Equal(New Single() {0, -1.5F, 612.5F, 792}, Misc.GetCropBox("[0 -1.5 612.5 792]"))
        Finally
            ' Restores the thread culture so later tests are unaffected.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub

    <Fact>
    Public Sub PastedLinesBecomeFindEntries()
        Using Form As TextReplacer = LoadedForm()
            Clipboard.SetText("first" & vbLf & "sec" & vbTab & "ond")
            ' Line feeds split entries, a tab inside a line is dropped, and an "[ Empty ]" row
            ' follows the pasted lines.
            Invoke(Form, "DoPasteFromClipBoard")
            Assert.Equal(3, Form.ListView2.Items.Count)
            Assert.Equal("first", Form.ListView2.Items(0).Text)
            Assert.Equal("second", Form.ListView2.Items(1).Text)
            Assert.Equal("[ Empty ]", Form.ListView2.Items(2).Text)
        End Using
    End Sub
    <Fact>
    Public Sub AClickOnAScrolledListEditsTheRowUnderTheMouse()
        Using Form As TextReplacer = LoadedForm()
            ' Reading Handle creates the native control, so TopItem and item bounds are meaningful
            ' on a form that is never shown.
            Dim Handle As IntPtr = Form.ListView2.Handle
            Form.TabControl1.SelectedIndex = 1
            Clipboard.SetText(String.Join(vbLf, Enumerable.Range(1, 20).Select(Function(n) "line" & n.ToString("00"))))
            Invoke(Form, "DoPasteFromClipBoard")
            ' Twenty pasted lines occupy rows 0 to 19, and row 20 is the empty row. Scrolling to
            ' it moves TopItem past row 0.
            Form.ListView2.EnsureVisible(20)
            Application.DoEvents()
            Dim Top As ListViewItem = Form.ListView2.TopItem
            Assert.True(Top.Index > 0)
            Dim Target As ListViewItem = Form.ListView2.Items(20)
            Target.Selected = True
            ' The Y coordinate comes from the row's bounds in the scrolled view, so editing the
            ' right row requires the top-item offset to be applied.
            Invoke(Form, "ListView2_MouseUp", Form.ListView2, New MouseEventArgs(MouseButtons.Left, 1, 5, Target.Bounds.Top + 2, 0))
            Assert.Equal("[ Empty ]", Form.MyEdit.Text)
            Form.MyEdit.Text = "NEW"
            Invoke(Form, "MyEdit_KeyUp", Form.MyEdit, New KeyEventArgs(Keys.Enter))
            Assert.Equal("NEW", Form.ListView2.Items(20).Text)
            ' Numbering starts at 01, so row Top.Index must still hold line Top.Index + 1.
            Assert.Equal("line" & (Top.Index + 1).ToString("00"), Form.ListView2.Items(Top.Index).Text)
            ' Filling the empty row appends a new "[ Empty ]" row after it.
            Assert.Equal("[ Empty ]", Form.ListView2.Items(21).Text)
        End Using
    End Sub
End Class
