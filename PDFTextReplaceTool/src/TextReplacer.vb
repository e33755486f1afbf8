' Runs a batch find-and-replace over PDF files from one form. Files come from a picker or from the
' command line and go into ListView1, which has a short display path, a status, an entry count and
' two zero-width columns holding the source path and the saved path. Find/replace pairs come from
' the two single boxes or from the ListView2 grid, whose last row is a "[ Empty ]" placeholder;
' the grid is edited in place through the floating MyEdit box, or filled from preset files or the
' clipboard. Start checks the inputs, then for each row opens a PDFManipulations document, parses
' it, runs the replacement on BackgroundWorker1 while pumping events, and hands positive counts to
' SaveFile. The fields LocalPDFDocument, LocalEntriesCount, Corner, CustomPages and StopProcess
' carry the state between these steps.
Imports VelneLia
Imports System.ComponentModel

Public Class TextReplacer

#Region " Public Variables "
    ''' <summary>
    ''' Holds the pairs for a run. Load copies it into ListView2, Start refills it from whichever
    ''' tab is selected, and the worker passes its FindWhat and ReplaceWith arrays to ReplaceText.
    ''' </summary>
    Public FindMatches As New FindMatchesClass

    ''' <summary>
    ''' Start copies these two from FindWhatText and ReplaceWithText. When FindWhat_Text is
    ''' non-empty, the worker runs it as a second ReplaceText pass, separate from FindMatches,
    ''' passing ParseTextState.Checked.
    ''' </summary>
    Public FindWhat_Text As String
    Public ReplaceWith_Text As String

    ''' <summary>
    ''' Nothing means no destination is set, and Start refuses to run in that state. SelectFiles and
    ''' LoadFilesOfCommandLine fill it only while it is unset, and SetFolder replaces it.
    ''' GetNewFileName joins it with each file name when copying.
    ''' </summary>
    Public DestinationFolder As String

    ''' <summary>
    ''' Start sets this to the ListView1 row being processed before parsing.
    ''' </summary>
    Private CurrentListViewItem As Integer

    ''' <summary>
    ''' Cur_Item and Cur_SubItem are the ListView2 row and column that MyEdit is editing.
    ''' ListView2_MouseUp sets them, and MyEdit_KeyUp and MyEdit_LostFocus write the edited text
    ''' back to that cell.
    ''' </summary>
    Private Cur_Item As Integer
    Private Cur_SubItem As Integer
    ''' <summary>
    ''' True when the edit began on the "[ Empty ]" row. AddItemIfNeeded needs this to append a
    ''' fresh placeholder once that row gets real text.
    ''' </summary>
    Private isNew As Boolean = False
    ''' <summary>
    ''' True while rows are being added. ReShowFileNames returns early while it is set.
    ''' </summary>
    Private DoWork As Boolean
    ''' <summary>
    ''' Set by the StopThis button or by a "cancel process" answer in SaveFile, and reset at the
    ''' start of each run. Start checks it only after the worker finishes and after SaveFile, so a
    ''' stop takes effect between steps and never in the middle of a replace.
    ''' </summary>
    Private StopProcess As Boolean

    ''' <summary>
    ''' The current file's document. Start creates it for each row, the worker and SaveFile use it,
    ''' and it is disposed before the loop moves on or exits.
    ''' </summary>
    Private LocalPDFDocument As VelneLia.PDFManipulations

#End Region

#Region " Sub New () "
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

    ''' <summary>
    ''' The worker's replacement count. A value of -1 comes from ReplaceText or from a failed
    ''' ApplyBugagaForPages; Start shows -1 as "Incompatible", 0 as "Not Found", and calls SaveFile
    ''' for any positive value.
    ''' </summary>
    Private LocalEntriesCount As Integer
    ''' <summary>
    ''' A value from 0 to 4 taken from GetCorner once per run and passed to every ReplaceText call.
    ''' </summary>
    Private Corner As Integer
    ''' <summary>
    ''' Page numbers passed to ReplaceText. The array is empty when All Pages is checked.
    ''' </summary>
    Private CustomPages() As Integer

    ''' <summary>
    ''' Parses the comma-separated page list, for example "1,3,10" into {1, 3, 10}. A piece that
    ''' fails IsDigitsOnly, or a number below 1, shows an error box and returns False, and Start
    ''' then stops. The array is reset to empty first, so the All Pages case passes an empty array
    ''' rather than an earlier list.
    ''' </summary>
    Private Function SetCustomPages() As Boolean
        Dim ReplyFromBox As String
        Dim MyArray() As String
        Dim i As Integer
        Dim ArraySize As Integer

        ReDim CustomPages(-1)

        If RadioButton_AllPages.Checked Then Return True

        ReplyFromBox = Me.CustomPagesList.Text
        MyArray = ReplyFromBox.Split(","c)

        ArraySize = MyArray.Length
        If ArraySize = 0 Then Return True

        ' ReDim Preserve on the empty array simply sizes it to one slot per comma-separated piece.
        ReDim Preserve CustomPages(ArraySize - 1)

        For i = 0 To ArraySize - 1
            If MyTextMisc.IsDigitsOnly(MyArray(i)) = False Then
                MsgBox("Incorrect Custom Page number(s)", MsgBoxStyle.Critical)
                Return False
            End If
            ' The string is converted implicitly to Integer, which the digit check above makes
            ' possible. "0" passes that check but is then rejected by the test below.
            CustomPages(i) = MyArray(i)
            If CustomPages(i) < 1 Then
                MsgBox("Custom Page number cannot be less 1.", MsgBoxStyle.Critical)
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Builds both grids. ListView1 gets File, Status and Entries columns plus two zero-width
    ''' columns: 3 holds the full source path and 4 the saved path. ListView2 is seeded from
    ''' FindMatches and ends with the placeholder row.
    ''' </summary>
    Private Sub TextReplacer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.MyStatus.Text = "Starting..."
        ' Lets the status label repaint before the rest of the setup runs.
        My.Application.DoEvents()

        CurrentLanguage = 1

        Me.ListView1.Columns.Clear()
        Me.ListView1.Columns.Add("File")
        Me.ListView1.Columns.Add("Status")
        Me.ListView1.Columns.Add("Entries")
        ' Columns 3 and 4 are added with width 0, so they hold paths without being shown.
        Me.ListView1.Columns.Add("FileName", 0)
        Me.ListView1.Columns.Add("ChangedFile", 0)

        Me.ListView1.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.None)
        Me.ListView1.Columns(1).AutoResize(ColumnHeaderAutoResizeStyle.None)
        Me.ListView1.Columns(2).AutoResize(ColumnHeaderAutoResizeStyle.None)
        Me.ListView1.Columns(3).AutoResize(ColumnHeaderAutoResizeStyle.None)

        Me.ListView1.Columns(1).TextAlign = HorizontalAlignment.Center
        Me.ListView1.Columns(2).TextAlign = HorizontalAlignment.Right

        ' 175 is the Status width of 100 plus the Entries width of 50 plus 25 spare, so a
        ' 600-pixel list gives a File column of 425. ListView1_Resize repeats these widths.
        Me.ListView1.Columns(0).Width = Me.ListView1.Width - 175
        Me.ListView1.Columns(1).Width = 100
        Me.ListView1.Columns(2).Width = 50

        Me.DestinationFolder = Nothing

        Me.ListView2.Columns.Clear()
        Me.ListView2.Columns.Add("Find What")
        Me.ListView2.Columns.Add("Replace With")
        ' Each column gets half the width minus 15, so a 400-pixel grid gets two columns of 185.
        Me.ListView2.Columns(0).Width = ListView2.Width \ 2 - 15
        Me.ListView2.Columns(1).Width = ListView2.Columns(0).Width
        Me.ListView2.HeaderStyle = ColumnHeaderStyle.Nonclickable
        Me.ListView2.LabelEdit = False
        Me.ListView2.LabelWrap = False
        Me.ListView2.AllowDrop = False

        Me.ListView2.Items.Clear()

        Dim PairIndex As Integer
        For PairIndex = 0 To Me.FindMatches.Count - 1
            Me.ListView2.Items.Add(Me.FindMatches.FindWhat(PairIndex))
            Me.ListView2.Items(PairIndex).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Me.FindMatches.ReplaceWith(PairIndex)))
        Next
        ' The placeholder is the last row, and its index equals FindMatches.Count. Every other
        ' routine that edits ListView2 keeps this row at the end.
        Me.ListView2.Items.Add("[ Empty ]")
        Me.ListView2.Items(Me.FindMatches.Count).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))

        ' Points F1 help at a help file beside the executable.
        Me.HelpProvider1.HelpNamespace = My.Application.Info.DirectoryPath & "\pdftrt.hlp"

    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        SelectFiles()
    End Sub
    ''' <summary>
    ''' Adds the picked files to ListView1 and skips any whose full path (column 3) is already
    ''' listed. The "already in the list" message appears only when a single file was picked; in a
    ''' multi-pick, duplicates are dropped silently. Each new row gets all five columns so later
    ''' code can index SubItems(3) and SubItems(4). Returns True when the dialog was confirmed.
    ''' </summary>
    Private Function SelectFiles() As Boolean
        Dim FileIndex As Integer
        Dim ItemsOk As Boolean
        Dim DirPosition As Integer
        Dim ItemIndex As Integer
        Dim NewItemIndex As Integer


        DoWork = True

        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.CheckPathExists = True
        Me.OpenFileDialog1.AddExtension = True
        Me.OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.CurrentDirectory
        Me.OpenFileDialog1.FileName = ""
        Me.OpenFileDialog1.Filter = "PDF Documents (*.pdf)|*.pdf|All Files (*.*)|*.*"
        If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Me.MyStatus.Text = "Adding Files..."
            ' Value is set to the 0-based FileIndex, so Maximum is the count minus one; one file
            ' gives a Maximum of 0.
            Me.ProgressBar.Maximum = OpenFileDialog1.FileNames.Length - 1
            Me.ProgressBar.Visible = True

            For FileIndex = 0 To OpenFileDialog1.FileNames.Length - 1
                ItemsOk = True
                For ItemIndex = 0 To Me.ListView1.Items.Count - 1
                    If Me.ListView1.Items(ItemIndex).SubItems(3).Text = OpenFileDialog1.FileNames(FileIndex) Then
                        If OpenFileDialog1.FileNames.Length = 1 Then
                            MsgBox("This file is already in the list.", MsgBoxStyle.Exclamation)
                        Else
                            'do nothing
                        End If
                        ItemsOk = False
                    End If
                Next

                If ItemsOk Then
                    ' The display text is the shortened path. The 3 is an image index into the
                    ' list's image list.
                    Me.ListView1.Items.Add(GetShortFilePath(OpenFileDialog1.FileNames(FileIndex)), 3)
                    NewItemIndex = Me.ListView1.Items.Count - 1
                    Me.ListView1.Items(NewItemIndex).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
                    Me.ListView1.Items(NewItemIndex).SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
                    ' Columns 3 and 4 both start as the source path. SaveFile overwrites column 4
                    ' with the path it actually wrote.
                    Me.ListView1.Items(NewItemIndex).SubItems.Insert(3, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, OpenFileDialog1.FileNames(FileIndex)))
                    Me.ListView1.Items(NewItemIndex).SubItems.Insert(4, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, OpenFileDialog1.FileNames(FileIndex)))
                End If

                ProgressBar.Value = FileIndex
            Next

            ' Set only when no destination exists yet: a "Changed" folder beside the first picked
            ' file, so "C:\Docs\a.pdf" gives "C:\Docs\Changed\". Mid up to the InStrRev position
            ' keeps the trailing separator.
            If Me.DestinationFolder = Nothing Then
                DirPosition = InStrRev(OpenFileDialog1.FileNames(0), IO.Path.DirectorySeparatorChar, -1)
                If DirPosition < 1 Then
                    Me.DestinationFolder = Nothing
                End If

                Me.DestinationFolder = Mid(OpenFileDialog1.FileNames(0), 1, DirPosition) & "Changed\"
                Me.DestFolderText.Text = Me.DestinationFolder
            End If

            Me.ProgressBar.Visible = False
            Me.MyStatus.Text = "Ready"
            DoWork = False

            Return True
        Else
            DoWork = False
            Return False
        End If

    End Function

    ''' <summary>
    ''' Opens the folder picker at the file dialog's initial directory. On cancel it returns False
    ''' and leaves DestinationFolder as it was. The chosen path has no closing separator, which
    ''' Path.Combine in GetNewFileName handles.
    ''' </summary>
    Private Function SetFolder() As Boolean
        Me.FolderBrowserDialog1.SelectedPath = OpenFileDialog1.InitialDirectory
        Me.FolderBrowserDialog1.Description = "Choose destination folder."
        If FolderBrowserDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Me.DestinationFolder = Me.FolderBrowserDialog1.SelectedPath
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs the whole batch. It checks pages, files, pairs and destination in that order, disables
    ''' the inputs, processes each row through parse, worker and save, and then re-enables the
    ''' inputs. The overwrite and skip answers are locals passed ByRef to SaveFile, so they last for
    ''' one run only.
    ''' </summary>
    Private Sub Start()
        Dim ItemIndex As Integer
        Dim RowIndex As Integer
        Dim UserAnswer As Integer
        Dim UserAnswerSet As Boolean
        Dim AutoSkip As Boolean

        ' Switches to the first tab so the file list and its status column are visible during the
        ' run.
        Me.MainTabControl.SelectTab(0)

        If Me.SetCustomPages = False Then Exit Sub

        AppValidator.CheckMe()

        If Me.ListView1.Items.Count < 1 Then
            MsgBox("No files selected.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        '================================================================================

        If Me.TabControl1.SelectedIndex = 0 Then
            ' On tab 0 the two single boxes become the only pair.
            Me.FindMatches.Clear()
            Me.FindMatches.Add(Me.FindWhat.Text, Me.ReplaceWith.Text)
        End If
        If Me.TabControl1.SelectedIndex = 1 Then
            Me.FindMatches.Clear()
            ' On tab 1 every grid row except the last, the placeholder, becomes a pair; with three
            ' rows the loop takes rows 0 and 1. Any other tab leaves FindMatches as it was.
            For RowIndex = 0 To Me.ListView2.Items.Count - 2
                Me.FindMatches.Add(Me.ListView2.Items(RowIndex).Text, Me.ListView2.Items(RowIndex).SubItems(1).Text)
            Next
        End If

        Me.FindWhat_Text = Me.FindWhatText.Text
        Me.ReplaceWith_Text = Me.ReplaceWithText.Text

        ' The run is refused only when FindMatches is empty and FindWhatText is also empty; either
        ' source is enough.
        If Me.FindMatches.Count = 0 And Me.FindWhatText.Text = Nothing Then
            MsgBox("'Find What' text not set.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        '================================================================================

        If Me.DestinationFolder = Nothing Then
            MsgBox("Destination folder not set.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The inputs are disabled because the DoEvents calls below still let clicks through, and a
        ' changed list or option mid-run would disturb the loop. The same controls are re-enabled
        ' after the loop.
        Me.MyStatus.Text = "Replaceing text:"
        Me.ProgressBar.Minimum = 0
        Me.ProgressBar.Value = 0
        Me.ProgressBar.Maximum = Me.ListView1.Items.Count - 1
        Me.ProgressBar.Visible = True
        Me.Group_Corner.Enabled = False
        Me.Group_Page.Enabled = False
        Me.ToolStripButton1.Enabled = False
        Me.StartThis.Enabled = False
        Me.TabControl1.Enabled = False
        Me.SelectDesFolder.Enabled = False
        Me.isToReplace.Enabled = False
        Me.isToCopy.Enabled = False

        ' The corner is read once, so clicking a corner button during the run has no effect on it.
        Corner = GetCorner()

        Me.CurrentFileText.Visible = True
        UserAnswer = 0
        AutoSkip = False
        UserAnswerSet = False
        StopProcess = False
        Me.StopThis.Visible = True

        For ItemIndex = 0 To Me.ListView1.Items.Count - 1

            Me.ListView1.Items(ItemIndex).ForeColor = Drawing.Color.Black
            Me.ListView1.Items(ItemIndex).SubItems(1).Text = "Loading..."
            Me.ListView1.Items(ItemIndex).SubItems(2).Text = ""
            Me.CurrentFileText.Text = Me.ListView1.Items(ItemIndex).SubItems(3).Text
            ' A new document object is made for each file, opened from the full path in column 3
            ' with the license key.
            LocalPDFDocument = New PDFManipulations(Me.ListView1.Items(ItemIndex).SubItems(3).Text, AppValidator.LicenseKey)

            Me.ProgressBar.Value = ItemIndex
            My.Application.DoEvents()

            Me.CurrentListViewItem = ItemIndex
            ' Parsing decides the branch below. If the document is not parsed, isLoaded separates
            ' a file that could not be opened ("Inaccessible") from one that opened but could not
            ' be parsed.
            LocalPDFDocument.Document.Parse()

            If LocalPDFDocument.Document.isParsed Then

                LocalEntriesCount = 0
                Me.ListView1.Items(ItemIndex).SubItems(1).Text = "Searching..."
                Me.ListView1.Items(ItemIndex).SubItems(2).Text = "0"

                ' RunWorkerAsync makes IsBusy true at once. The loop keeps the form responsive,
                ' including the Stop button, until the worker is done, and it guarantees the
                ' worker is idle before the next file, because RunWorkerAsync throws when the
                ' worker is already busy.
                Me.BackgroundWorker1.RunWorkerAsync()

                Do : My.Application.DoEvents() : Loop Until Me.BackgroundWorker1.IsBusy = False

                ' On stop, the row is marked and the document is disposed here, because Exit For
                ' skips the Dispose call at the end of the loop body.
                If StopProcess Then
                    Me.ListView1.Items(ItemIndex).SubItems(1).Text = "Stopped"
                    LocalPDFDocument.Dispose()
                    Exit For
                End If

                ' Only a positive count is written out. A count of -1 shows "Incompatible", and 0
                ' shows "Not Found".
                If LocalEntriesCount > 0 Then
                    Me.ListView1.Items(ItemIndex).SubItems(2).Text = LocalEntriesCount.ToString
                    Me.SaveFile(ItemIndex, AutoSkip, UserAnswer, UserAnswerSet)
                    If StopProcess Then
                        Me.ListView1.Items(ItemIndex).SubItems(1).Text = "Stopped"
                        LocalPDFDocument.Dispose()
                        Exit For
                    End If
                Else
                    If LocalEntriesCount = -1 Then
                        Me.ListView1.Items(ItemIndex).SubItems(2).Text = ""
                        Me.ListView1.Items(ItemIndex).SubItems(1).Text = "Incompatible"
                    Else
                        Me.ListView1.Items(ItemIndex).SubItems(2).Text = "0"
                        Me.ListView1.Items(ItemIndex).SubItems(1).Text = "Not Found"
                    End If
                End If
            Else
                If LocalPDFDocument.Document.isLoaded = False Then
                    Me.ListView1.Items(ItemIndex).SubItems(1).Text = "Inaccessible"
                Else
                    Me.ListView1.Items(ItemIndex).SubItems(1).Text = "Incompatibile"
                End If
            End If
            Me.LocalPDFDocument.Dispose()

        Next

        ' Restores the controls disabled before the loop, whether the loop finished or was
        ' stopped.
        Me.StopThis.Visible = False
        Me.ProgressBar.Visible = False
        Me.MyStatus.Text = "Ready"
        Me.ToolStripButton1.Enabled = True
        Me.StartThis.Enabled = True
        Me.TabControl1.Enabled = True
        Me.SelectDesFolder.Enabled = True
        Me.isToReplace.Enabled = True
        Me.isToCopy.Enabled = True
        Me.CurrentFileText.Visible = False
        Me.Group_Corner.Enabled = True
        Me.Group_Page.Enabled = True

    End Sub

    ''' <summary>
    ''' Writes row i's changed document. In replace mode the target is the source path; otherwise it
    ''' is DestinationFolder plus the file name, and a name that already exists starts a dialog with
    ''' the user. AutoSkip, UserAnswer and UserAnswerSet are ByRef so answers carry over to later
    ''' files in the same Start run. Status and column 4 record the outcome.
    ''' </summary>
    Private Sub SaveFile(ByVal i As Integer, ByRef AutoSkip As Boolean, ByRef UserAnswer As Integer, ByRef UserAnswerSet As Boolean)
        Dim NewFilename As String
        Dim TMPstr As String

        If Me.isToReplace.Checked = True Then
            NewFilename = Me.ListView1.Items(i).SubItems(3).Text
        Else
            ' The display text is passed even when it is shortened with "...". GetShortFilePath
            ' always keeps the last path segment whole, and GetNewFileName uses only that segment,
            ' so "C:\...\docs\a.pdf" still gives DestinationFolder\a.pdf.
            NewFilename = Me.GetNewFileName(Me.ListView1.Items(i).Text)
            If System.IO.Directory.Exists(Me.DestinationFolder) = False Then
                System.IO.Directory.CreateDirectory(Me.DestinationFolder)
            End If
        End If

        ' A conflict is handled only in copy mode. In replace mode the source file is written over
        ' without asking.
        If System.IO.File.Exists(NewFilename) And Me.isToReplace.Checked = False Then
            Me.ListView1.Items(i).SubItems(1).Text = "Found"

            ' UserAnswer 0 means the user has not been asked yet. A remembered Yes
            ' overwrites later conflicts without asking again.
            If UserAnswer = 0 Then
                UserAnswer = MsgBox("File: " & NewFilename & " Already exist." & vbCrLf & "Do you want to overwrite it?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            End If
            If UserAnswer = MsgBoxResult.Yes Then
                Try
                    ' If the delete fails, UserAnswer goes back to 0. That sends this file into
                    ' the save dialog below and makes the next conflict ask again. A remembered No
                    ' also skips the question and goes straight to the save dialog.
                    System.IO.File.Delete(NewFilename)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation)
                    UserAnswer = 0
                End Try
            End If

            If UserAnswer <> MsgBoxResult.Yes Then

                ' Repeats until the user picks a name that saves, chooses to skip, or cancels.
                ' Cancelling the dialog and answering No to both questions shows the dialog again.
                Do
                    ' After an earlier "skip" answer in this run, conflicts are skipped without
                    ' opening the dialog, unless "apply for all" was later answered No.
                    If AutoSkip Then
                        NewFilename = Nothing
                        Exit Do
                    End If

                    SaveFileDialog1.CheckFileExists = False
                    SaveFileDialog1.CheckPathExists = True
                    SaveFileDialog1.AddExtension = True
                    SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.CurrentDirectory
                    SaveFileDialog1.Filter = "PDF Documents (*.pdf)|*.pdf|All Files (*.*)|*.*"
                    If SaveFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        NewFilename = SaveFileDialog1.FileName
                        Try

                            ' This branch saves and leaves the sub itself, so the shared save at
                            ' the end of the sub never runs a second time for this file.
                            If NewFilename <> Nothing Then
                                If Me.LocalEntriesCount > 0 Then
                                    If LocalPDFDocument.ApplyChanges(NewFilename) Then
                                        LocalPDFDocument.Document.Dispose()
                                        Me.ListView1.Items(i).SubItems(1).Text = "Saved"
                                        Me.ListView1.Items(i).ForeColor = Drawing.Color.DarkBlue
                                        Me.ListView1.Items(i).SubItems(4).Text = NewFilename
                                        Exit Sub
                                    Else
                                        Me.ListView1.Items(i).SubItems(1).Text = "Not Supported"
                                        Exit Sub
                                    End If
                                Else
                                    Me.ListView1.Items(i).SubItems(1).Text = "Not Changed"
                                    Exit Sub
                                End If
                            Else
                                Me.ListView1.Items(i).SubItems(1).Text = "Skipped"
                            End If
                            Exit Do
                        Catch ex As Exception
                            ' An exception from ApplyChanges shows its message and falls through
                            ' to the skip and cancel questions, so the user can pick another name.
                            MsgBox(ex.Message, MsgBoxStyle.Critical)
                        End Try
                    End If

                    If AutoSkip = False Then
                        If (MsgBox("Do you want to skip this file?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                            Me.ListView1.Items(i).SubItems(1).Text = "Skipped"
                            AutoSkip = True
                            NewFilename = Nothing
                            Exit Do
                        Else
                            If (MsgBox("Do you want to cancel process?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = MsgBoxResult.Yes Then
                                Me.ListView1.Items(i).SubItems(1).Text = "Canceled"
                                ' Setting StopProcess here makes Start mark the row "Stopped" and
                                ' leave its loop when SaveFile returns.
                                StopProcess = True
                                Exit Sub
                            End If
                        End If
                    End If

                Loop

            End If

            ' Asked at most once per run, and only when rows remain after this one: with 5 rows, i
            ' = 3 gives 5 - 3 = 2 and asks, while i = 4 gives 1 and does not. Answering No clears
            ' the remembered answer and the skip flag, so the next conflict asks again; Yes keeps
            ' them.
            If UserAnswerSet = False And (Me.ListView1.Items.Count - i) > 1 Then
                UserAnswerSet = True
                If (MsgBox("Do you want to apply it for all files?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo)) = MsgBoxResult.No Then
                    UserAnswer = 0
                    AutoSkip = False
                End If
            End If

        End If

        ' This shared save is reached for a name with no conflict, after an overwrite, or with
        ' NewFilename set to Nothing after a skip, in which case the row ends as "Not Changed".
        If LocalEntriesCount > 0 And NewFilename <> Nothing Then
            If LocalPDFDocument.ApplyChanges(NewFilename) Then
                ' The inner document is disposed after writing; Start still disposes the
                ' LocalPDFDocument wrapper afterwards.
                LocalPDFDocument.Document.Dispose()
                Try
                    Me.ListView1.Items(i).SubItems(1).Text = "Saved"
                    Me.ListView1.Items(i).ForeColor = Drawing.Color.DarkBlue
                    ' Column 4 feeds ViewChangedFile, and the DarkBlue colour is what
                    ' ListView1_MouseUp tests to show context item 6.
                    Me.ListView1.Items(i).SubItems(4).Text = NewFilename
                Catch ex As Exception
                    Me.ListView1.Items(i).SubItems(1).Text = ex.Message
                End Try
            Else
                Me.ListView1.Items(i).SubItems(1).Text = "Not Supported"
            End If
        Else
            Me.ListView1.Items(i).SubItems(1).Text = "Not Changed"
        End If

    End Sub

    Private Sub SelectFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectFilesToolStripMenuItem.Click
        SelectFiles()
    End Sub

    Private Sub ClearListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearListToolStripMenuItem.Click
        ' Clears the file rows. DestinationFolder is kept, so the next SelectFiles does not derive
        ' a new one.
        Me.ListView1.Items.Clear()
    End Sub

    Private Sub DeleteItemToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteItemToolStripMenuItem.Click
        ' Removing an item also removes it from SelectedItems, so taking index 0 again each time
        ' works through every selected row.
        Do
            Me.ListView1.Items(Me.ListView1.SelectedItems(0).Index).Remove()
        Loop While Me.ListView1.SelectedItems.Count > 0
    End Sub

    ''' <summary>
    ''' Joins DestinationFolder, with or without a closing separator, and the part after the last
    ''' separator: "C:\...\docs\a.pdf" gives DestinationFolder\a.pdf. InStrRev is 1-based, so
    ''' Substring(DirPosition) starts just past the separator.
    ''' </summary>
    Private Function GetNewFileName(ByVal filename As String) As String
        Dim DirPosition As Integer
        DirPosition = InStrRev(filename, IO.Path.DirectorySeparatorChar)
        ' With no separator, the whole name is joined to the folder, so "a.pdf" gives
        ' DestinationFolder\a.pdf.
        If DirPosition < 1 Then
            Return IO.Path.Combine(Me.DestinationFolder, filename)
        End If

        Return IO.Path.Combine(Me.DestinationFolder, filename.Substring(DirPosition, filename.Length - DirPosition))
    End Function

    Public Sub HandleProgress(ByVal Status As Integer)
    End Sub

    Private Sub ListView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnWidthChangedEventArgs) Handles ListView1.ColumnWidthChanged
        ' The shortened names depend on column 0's width, so they are rebuilt whenever that width
        ' changes.
        If e.ColumnIndex = 0 Then
            ReShowFileNames()
        End If
    End Sub

    Private Sub ListView1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyUp
        ' The Delete key removes selected rows the same way as the context-menu item, and does
        ' nothing with no selection.
        If e.KeyCode = Keys.Delete Then
            If Me.ListView1.SelectedItems.Count > 0 Then
                Do
                    Me.ListView1.Items(Me.ListView1.SelectedItems(0).Index).Remove()
                Loop While Me.ListView1.SelectedItems.Count > 0
            End If
        End If
    End Sub

    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick

    End Sub

    ''' <summary>
    ''' Opens the source path from column 3 of the first selected row through Process.Start.
    ''' </summary>
    Private Sub ListView1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick
        Dim startInfo As System.Diagnostics.ProcessStartInfo
        Dim ThisItem As Integer

        ThisItem = Me.ListView1.SelectedItems(0).Index
        If ThisItem < 0 Then Exit Sub

        startInfo = New System.Diagnostics.ProcessStartInfo(Me.ListView1.Items(ThisItem).SubItems(3).Text)
        System.Diagnostics.Process.Start(startInfo)
    End Sub

    ''' <summary>
    ''' Sets which context items are shown before opening the menu. Item 6 appears only for a row
    ''' drawn in DarkBlue, which SaveFile uses for a saved file. Items 3 to 5 need a selection, and
    ''' items 1 and 2 need at least one row. The indices follow the order of ContextMenuFiles.Items.
    ''' </summary>
    Private Sub ListView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Me.ContextMenuFiles.Items(6).Visible = False
            If Me.ListView1.SelectedItems.Count > 0 Then
                Dim ThisItem As Integer
                ThisItem = Me.ListView1.SelectedItems(0).Index
                If Me.ListView1.Items(ThisItem).ForeColor = Drawing.Color.DarkBlue Then
                    Me.ContextMenuFiles.Items(6).Visible = True
                End If
                Me.ContextMenuFiles.Items(3).Visible = True
                Me.ContextMenuFiles.Items(4).Visible = True
                Me.ContextMenuFiles.Items(5).Visible = True
            Else
                Me.ContextMenuFiles.Items(3).Visible = False
                Me.ContextMenuFiles.Items(4).Visible = False
                Me.ContextMenuFiles.Items(5).Visible = False
            End If

            If Me.ListView1.Items.Count > 0 Then
                Me.ContextMenuFiles.Items(1).Visible = True
                Me.ContextMenuFiles.Items(2).Visible = True
            Else
                Me.ContextMenuFiles.Items(1).Visible = False
                Me.ContextMenuFiles.Items(2).Visible = False
            End If


            Me.ContextMenuFiles.Show(MousePosition.X, MousePosition.Y)
            Me.MouseClickStatus = True
        End If

    End Sub

    ''' <summary>
    ''' A left click works out the clicked cell and places MyEdit over it. Summing column widths
    ''' against e.X gives the column, and the row comes from e.Y relative to the top row's top edge.
    ''' A right click sets up and shows the grid's context menu.
    ''' </summary>
    Private Sub ListView2_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            If Me.ListView2.SelectedItems.Count < 1 Then Exit Sub

            Dim i, ClickedCell, ClickedRow, CellRightBound As Integer
            Dim Start, TargetEditTop, CellCount As Integer
            Dim Ye, Row, CellLeftBound As Single
            Dim TargetEditWidth, TargetEditLeft As Integer
            TargetEditLeft = 0 : TargetEditTop = 0
            CellCount = 1
            TargetEditWidth = 0
            CellLeftBound = 0 : CellRightBound = 0
            Start = ListView2.TopItem.Bounds.Top
            CellCount = 0
            ClickedCell = -1
            ' Row height is the top row's own height. At 16 px a click 30 px below Start falls in
            ' row Int(30 / 16) = 1.
            Row = ListView2.TopItem.Bounds.Height

            For i = 0 To ListView2.Columns.Count - 1
                ' With two columns of 185 and e.X = 200, column 0 fails because 185 is not greater
                ' than 200. Column 1 passes because 370 > 200, with CellCount = 185 as its left
                ' edge and an edit width of 185 - 10 = 175, capped at 200.
                If CellCount + ListView2.Columns.Item(i).Width > e.X Then
                    CellRightBound = ListView2.Columns(i).Width - 10
                    If CellRightBound > 200 Then CellRightBound = 200
                    Me.MyEdit.Width = CellRightBound
                    Exit For
                End If
                CellCount = CellCount + ListView2.Columns.Item(i).Width
            Next
            ' A click to the right of the last column leaves i equal to the column count, so no
            ' cell is edited.
            If i = ListView2.Columns.Count Then Exit Sub
            ' Int floors the quotient, so a click just above the top row gives -1, which the next
            ' line rejects.
            ClickedRow = Int((e.Y - Start) / Row)

            ' Rows past the last item are ignored. ClickedRow counts from the visible top, so
            ' TopItem.Index is added before comparing.
            If ClickedRow + ListView2.TopItem.Index >= ListView2.Items.Count Or ClickedRow = -1 Then Exit Sub

            TargetEditTop = ClickedRow * Row


            ' In a scrolled grid with TopItem.Index 4, visible row 1 is item 5.
            Me.Cur_Item = ClickedRow + ListView2.TopItem.Index
            Me.Cur_SubItem = i
            ' Starting on the placeholder sets isNew, so a confirmed edit there adds a new
            ' placeholder.
            If Me.ListView2.Items(Me.Cur_Item).Text = "[ Empty ]" Then
                Me.isNew = True
            Else
                Me.isNew = False
            End If

            ' MyEdit sits on the form, so the grid's own Left and Top are added to cell offsets
            ' that are relative to the grid. The extra 5 insets the box inside the cell.
            Me.MyEdit.Left = CellCount + ListView2.Left + 5
            Me.MyEdit.Top = TargetEditTop + ListView2.Top + Start
            Me.MyEdit.Text = ListView2.Items(Me.Cur_Item).SubItems(i).Text
            Me.MyEdit.Visible = True
            Me.MyEdit.SelectAll()
            Me.MyEdit.Focus()
        End If


        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Paste is enabled only when the clipboard holds text.
            If My.Computer.Clipboard.GetText.Length > 0 Then
                Me.PasteFromClipboardToolStripMenuItem.Enabled = True
            Else
                Me.PasteFromClipboardToolStripMenuItem.Enabled = False
            End If

            ' More than one row means there is at least one real pair besides the placeholder, so
            ' delete, clear and save are offered.
            If ListView2.Items.Count > 1 Then
                If ListView2.SelectedItems.Count > 0 Then
                    Me.DeleteItemToolStripMenuItem1.Enabled = True
                Else
                    Me.DeleteItemToolStripMenuItem1.Enabled = False
                End If
                Me.ClearListToolStripMenuItem1.Enabled = True
                Me.SavePresetToolStripMenuItem.Enabled = True
            Else
                Me.DeleteItemToolStripMenuItem1.Enabled = False
                Me.ClearListToolStripMenuItem1.Enabled = False
                Me.SavePresetToolStripMenuItem.Enabled = False
            End If

            Me.ContextMenuAdvanced.Show(MousePosition.X, MousePosition.Y)

        End If

    End Sub

    Private Sub MyEdit_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyEdit.KeyUp
        ' Enter writes the box into the edited cell and hides the box. Escape puts the cell's
        ' current text back into the box and hides it without writing.
        Select Case e.KeyCode
            Case Keys.Enter
                ' For column 0 the item's Text is the first subitem, so both branches update the
                ' same visible cell.
                If Cur_SubItem = 0 Then
                    Me.ListView2.Items(Me.Cur_Item).Text = Me.MyEdit.Text
                Else
                    Me.ListView2.Items(Me.Cur_Item).SubItems(Me.Cur_SubItem).Text = Me.MyEdit.Text
                End If
                Me.AddItemIfNeeded()
                Me.MyEdit.Visible = False
            Case Keys.Escape
                Me.MyEdit.Text = Me.ListView2.Items(Me.Cur_Item).SubItems(Me.Cur_SubItem).Text
                Me.MyEdit.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the placeholder as the last row. When an edit on the last row that began as "[ Empty
    ''' ]" leaves real text, a new "[ Empty ]" row is appended. If the text is still "[ Empty ]",
    ''' nothing is added.
    ''' </summary>
    Private Sub AddItemIfNeeded()
        If Me.Cur_Item = Me.ListView2.Items.Count - 1 And Me.isNew = True Then
            If Me.ListView2.Items(Me.Cur_Item).Text = "[ Empty ]" Then Exit Sub
            Me.ListView2.Items.Add("[ Empty ]")
            Me.ListView2.Items(Me.ListView2.Items.Count - 1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
        End If
    End Sub

    Private Sub MyEdit_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyEdit.LostFocus
        ' A hidden box has nothing left to write (Mono raises LostFocus again on later focus moves).
        If Not Me.MyEdit.Visible Then Exit Sub
        Me.ListView2.Items(Me.Cur_Item).SubItems(Me.Cur_SubItem).Text = Me.MyEdit.Text
        Me.AddItemIfNeeded()
        Me.MyEdit.Visible = False
    End Sub

    ''' <summary>
    ''' Keeps the single-pair boxes and the grid's first row in step as tabs change. When the
    ''' selected index is 1, non-empty boxes are copied into row 0, and a placeholder is added if
    ''' row 0 was the only row. When the index is 0 or 2, row 0 is copied back into the boxes.
    ''' </summary>
    Private Sub TabControl1_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabControl1.Selecting

        If Me.TabControl1.SelectedIndex = 1 Then
            If Me.FindWhat.Text <> Nothing Or Me.ReplaceWith.Text <> Nothing Then
                Me.ListView2.Items(0).Text = Me.FindWhat.Text
                Me.ListView2.Items(0).SubItems(1).Text = Me.ReplaceWith.Text
                If Me.ListView2.Items.Count = 1 Then
                    Me.ListView2.Items.Add("[ Empty ]")
                    Me.ListView2.Items(1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
                End If
            Else
                ' With both boxes empty and more than the placeholder present, the first row is
                ' removed.
                If Me.ListView2.Items.Count > 1 Then Me.ListView2.Items(0).Remove()
            End If
        End If

        If Me.TabControl1.SelectedIndex = 0 Or Me.TabControl1.SelectedIndex = 2 Then
            ' The placeholder text maps to an empty Find box, so "[ Empty ]" never reaches the
            ' search.
            If Me.ListView2.Items(0).Text = "[ Empty ]" Then
                Me.FindWhat.Text = Nothing
            Else
                Me.FindWhat.Text = Me.ListView2.Items(0).Text
            End If
            Me.ReplaceWith.Text = Me.ListView2.Items(0).SubItems(1).Text
        End If

    End Sub

    Private Sub ListView2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.Resize
        If Me.ListView2.Columns.Count > 1 Then
            ' ListView2 can resize before Load adds its columns, so the widths are set only once
            ' both columns exist.
            Me.ListView2.Columns(0).Width = ListView2.Width \ 2 - 15
            Me.ListView2.Columns(1).Width = ListView2.Columns(0).Width
        End If
    End Sub

    Private Sub ListView1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Resize

        ' Resize can fire before Load adds the columns, so the widths are reapplied only once at
        ' least three columns exist.
        If Me.ListView1.Columns.Count > 2 Then
            Me.ListView1.Columns(0).Width = Me.ListView1.Width - 175
            Me.ListView1.Columns(1).Width = 100
            Me.ListView1.Columns(2).Width = 50
        End If
    End Sub

    ''' <summary>
    ''' Measures text with a Graphics object from the form and disposes it before returning.
    ''' GetShortFilePath uses this to test candidate strings against the column width.
    ''' </summary>
    Public Function GetStringWidth(ByVal sStr As String, ByVal fFont As System.Drawing.Font) As Single
        Dim sWidth As Single
        Dim g As System.Drawing.Graphics = CreateGraphics()

        sWidth = g.MeasureString(sStr, fFont).Width
        g.Dispose()
        g = Nothing
        Return sWidth
    End Function

    ''' <summary>
    ''' Rebuilds every display name from the full path in column 3 for the current column width.
    ''' </summary>
    Private Sub ReShowFileNames()
        Dim i As Integer

        If Me.DoWork = True Then Exit Sub

        For i = 0 To ListView1.Items.Count - 1
            ListView1.Items(i).Text = GetShortFilePath(ListView1.Items(i).SubItems(3).Text)
        Next i
    End Sub

    ''' <summary>
    ''' Fits a path into column 0 by keeping the root and the file name and replacing leading
    ''' folders with "...". For "C:\a\b\c\f.pdf" it first tries the full path; if that is too wide,
    ''' it tries "C:\...\b\c\f.pdf", dropping one more folder on each try. A path of two parts, such
    ''' as "C:\f.pdf", skips the loop and comes back whole. If no try fits, the root, the added
    ''' markers and the file name are returned.
    ''' </summary>
    Public Function GetShortFilePath(ByVal FullPath As String) As String
        Dim MyArray() As String
        Dim TestStr As String
        Dim FirstPart As String

        Dim MaxColumnWidth As Integer
        Dim CurrentWidth As Integer

        MaxColumnWidth = Me.ListView1.Columns(0).Width

        MyArray = FullPath.Split(IO.Path.DirectorySeparatorChar)

        FirstPart = MyArray(0) & IO.Path.DirectorySeparatorChar
        For FirstShown = 1 To MyArray.Length - 2
            TestStr = FirstPart
            For PartIndex = FirstShown To MyArray.Length - 1
                TestStr = TestStr & MyArray(PartIndex)
                If PartIndex <> MyArray.Length - 1 Then TestStr = TestStr & IO.Path.DirectorySeparatorChar
            Next PartIndex
            ' The Single width is stored in an Integer, so it is rounded before it is compared
            ' with the column width.
            CurrentWidth = GetStringWidth(TestStr, Me.ListView1.Font)
            If CurrentWidth < MaxColumnWidth Then
                Return TestStr
            End If
            FirstPart = FirstPart & "..." & IO.Path.DirectorySeparatorChar
        Next FirstShown

        FirstPart = FirstPart & MyArray(MyArray.Length - 1)
        Return FirstPart

    End Function

    ''' <summary>
    ''' Runs on the worker thread. The first pass applies every FindMatches pair; the second, run
    ''' only when FindWhat_Text is non-empty, adds the count for the separate single pair.
    ''' BugagaBlya is set to the negation of AppValidator.cpass, and when it is true and something
    ''' was replaced, a failed ApplyBugagaForPages turns the result into -1.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        BugagaBlya = Not AppValidator.cpass
        LocalEntriesCount = LocalPDFDocument.ReplaceText(FindMatches.FindWhat, FindMatches.ReplaceWith, False, Corner, CustomPages, Me.isCaseSensitive.Checked)

        If FindWhat_Text <> "" Then
            ' A -1 from the first pass is reset before adding, so a first pass of -1 and a second
            ' of 3 give 3 rather than 2.
            If LocalEntriesCount = -1 Then LocalEntriesCount = 0
            LocalEntriesCount = LocalEntriesCount + LocalPDFDocument.ReplaceText(New String() {FindWhat_Text}, New String() {ReplaceWith_Text}, Me.ParseTextState.Checked, Corner, CustomPages, Me.isCaseSensitive.Checked)
        End If

        If BugagaBlya And LocalEntriesCount > 0 Then
            If LocalPDFDocument.ApplyBugagaForPages = False Then
                LocalEntriesCount = -1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Each of the four corner buttons toggles itself between LightBlue and White and sets the
    ''' other three to White, so at most one is LightBlue. A button of any other colour is left
    ''' unchanged by its own click.
    ''' </summary>
    Private Sub LOTP_TR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LOTP_TR.Click

        If LOTP_TR.BackColor = Drawing.Color.LightBlue Then
            LOTP_TR.BackColor = Drawing.Color.White
        Else
            If LOTP_TR.BackColor = Drawing.Color.White Then LOTP_TR.BackColor = Drawing.Color.LightBlue
        End If

        LOTP_TL.BackColor = Drawing.Color.White
        LOTP_BL.BackColor = Drawing.Color.White
        LOTP_BR.BackColor = Drawing.Color.White
    End Sub

    Private Sub LOTP_BL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LOTP_BL.Click
        If LOTP_BL.BackColor = Drawing.Color.LightBlue Then
            LOTP_BL.BackColor = Drawing.Color.White
        Else
            If LOTP_BL.BackColor = Drawing.Color.White Then LOTP_BL.BackColor = Drawing.Color.LightBlue
        End If

        LOTP_TR.BackColor = Drawing.Color.White
        LOTP_TL.BackColor = Drawing.Color.White
        LOTP_BR.BackColor = Drawing.Color.White
    End Sub

    Private Sub LOTP_BR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LOTP_BR.Click

        If LOTP_BR.BackColor = Drawing.Color.LightBlue Then
            LOTP_BR.BackColor = Drawing.Color.White
        Else
            If LOTP_BR.BackColor = Drawing.Color.White Then LOTP_BR.BackColor = Drawing.Color.LightBlue
        End If

        LOTP_TR.BackColor = Drawing.Color.White
        LOTP_BL.BackColor = Drawing.Color.White
        LOTP_TL.BackColor = Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Maps the highlighted button to a code: 1 top-left, 2 top-right, 3 bottom-left, 4
    ''' bottom-right, and 0 when none is LightBlue.
    ''' </summary>
    Private Function GetCorner() As Integer
        If Me.LOTP_TL.BackColor = Drawing.Color.LightBlue Then
            Return 1
        ElseIf Me.LOTP_TR.BackColor = Drawing.Color.LightBlue Then
            Return 2
        ElseIf Me.LOTP_BL.BackColor = Drawing.Color.LightBlue Then
            Return 3
        ElseIf Me.LOTP_BR.BackColor = Drawing.Color.LightBlue Then
            Return 4
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Runs the license checks and then shows or hides the purchase and registration controls and
    ''' sets the window title from cpass. The registration dialog opens only when there are no
    ''' command-line arguments, so a command-line run is not interrupted; such a run then starts
    ''' through LoadFilesOfCommandLine.
    ''' </summary>
    Private Sub TextReplacer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        AppValidator.AppCompGSI()
        AppValidator.CheckMe()
        Me.MyStatus.Text = "Ready"

        If AppValidator.cpass = False Then
            Me.ToolStripButton2.Visible = True
            Me.ToolStripMenuItem2.Visible = True
            Me.EnterLicenseKeyToolStripMenuItem.Visible = True
            BuyNowToolStripMenuItem.Visible = True
            Me.ToolStripSeparator2.Visible = True
            If My.Application.CommandLineArgs.Count = 0 Then RegisterForm.ShowDialog()
        Else
            Me.ToolStripSeparator2.Visible = False
            Me.ToolStripButton2.Visible = False
            Me.ToolStripMenuItem2.Visible = False
            Me.EnterLicenseKeyToolStripMenuItem.Visible = False
            BuyNowToolStripMenuItem.Visible = False
        End If

        Dim AppTit As String
        AppTit = "PDF Text Replace Tool v" & My.Application.Info.Version.ToString
        If AppValidator.cpass Then Me.Text = AppTit Else Me.Text = AppTit & " - UNREGISTRED COPY"

        If My.Application.CommandLineArgs.Count > 0 Then
            LoadFilesOfCommandLine()
        End If

    End Sub

    ''' <summary>
    ''' Expects the arguments file, find text, replace text and an optional destination; with one or
    ''' two arguments it shows which one is missing and stops. For the arguments a.pdf old new, the
    ''' destination becomes the file's folder plus "Changed\". It fills the list with that single
    ''' row, runs Start and then closes the form.
    ''' </summary>
    Private Sub LoadFilesOfCommandLine()
        If My.Application.CommandLineArgs.Count = 1 Then
            MsgBox("'Find What' parameter not set.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If My.Application.CommandLineArgs.Count = 2 Then
            MsgBox("'Replace With' parameter not set.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        DoWork = True
        Me.ListView1.Items.Clear()

        Dim FilePath As String
        Dim myFile As System.IO.FileInfo

        FilePath = My.Application.CommandLineArgs.Item(0)
        If System.IO.File.Exists(FilePath) = False Then
            MsgBox("File '" & FilePath & "' not exist.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        myFile = New System.IO.FileInfo(FilePath)
        ' FullName turns a relative argument into an absolute path, so column 3 and the derived
        ' destination hold a full path.
        FilePath = myFile.FullName

        Me.ListView1.Items.Add(GetShortFilePath(FilePath), 3)
        Me.ListView1.Items(0).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
        Me.ListView1.Items(0).SubItems.Insert(2, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, ""))
        Me.ListView1.Items(0).SubItems.Insert(3, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, FilePath))
        Me.ListView1.Items(0).SubItems.Insert(4, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, FilePath))

        Me.FindWhat.Text = My.Application.CommandLineArgs.Item(1)
        Me.ReplaceWith.Text = My.Application.CommandLineArgs.Item(2)

        If My.Application.CommandLineArgs.Count > 3 Then
            ' A fourth argument sets the destination directly, and any later arguments are not
            ' read.
            Me.DestinationFolder = My.Application.CommandLineArgs.Item(3)
        Else
            Me.DestinationFolder = Nothing
        End If

        '======================================

        If Me.DestinationFolder = Nothing Then
            Dim DirPosition As Integer
            DirPosition = InStrRev(FilePath, IO.Path.DirectorySeparatorChar, -1)
            If DirPosition < 1 Then
                Me.DestinationFolder = Nothing
            End If

            ' Gives the same "Changed" folder beside the file as SelectFiles does.
            Me.DestinationFolder = Mid(FilePath, 1, DirPosition) & "Changed\"
            Me.DestFolderText.Text = Me.DestinationFolder
        End If
        DoWork = False
        ' Close runs after Start returns, including when Start stopped early on a check.
        Start()
        Me.Close()
    End Sub

    Private Sub LOTP_TL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LOTP_TL.Click
        If LOTP_TL.BackColor = Drawing.Color.LightBlue Then
            LOTP_TL.BackColor = Drawing.Color.White
        Else
            If LOTP_TL.BackColor = Drawing.Color.White Then LOTP_TL.BackColor = Drawing.Color.LightBlue
        End If

        LOTP_TR.BackColor = Drawing.Color.White
        LOTP_BL.BackColor = Drawing.Color.White
        LOTP_BR.BackColor = Drawing.Color.White
    End Sub

    ''' <summary>
    ''' Typing a page list selects the custom-pages option, and clearing the box goes back to All
    ''' Pages.
    ''' </summary>
    Private Sub CustomPagesList_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CustomPagesList.TextChanged
        If CustomPagesList.Text <> Nothing Then
            Me.RadioButtonCustomPages.Checked = True
        Else
            Me.RadioButton_AllPages.Checked = True
        End If
    End Sub

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged

    End Sub

    Private Sub StartThis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartThis.Click
        Start()
    End Sub

    Private Sub StopThis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopThis.Click
        ' Only sets the flag. Start reacts after the current worker run or save step finishes.
        StopProcess = True
    End Sub

    Private Sub SelectDesFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelectDesFolder.Click
        ' DestFolderText is refreshed even after a cancelled dialog, in which case it shows the
        ' folder that was already set.
        SetFolder()
        Me.DestFolderText.Text = Me.DestinationFolder
    End Sub

    Private Sub BuyNowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuyNowToolStripMenuItem.Click
        ' Opens a checkout address in which the serial number from AppSerialNumberAsString is
        ' passed as a query value.
        Dim ReplyFromClick As String = "https://secure.shareit.com/shareit/checkout.html?PRODUCT[YOUR_PRODUCT_ID]=1&HADD[YOUR_PRODUCT_ID][ADDITIONAL1]=" & AppValidator.AppSerialNumberAsString() & "&languageid=1&stylefrom=YOUR_PRODUCT_ID&nolselection=1&oplayout=EU"

        Dim startInfo As System.Diagnostics.ProcessStartInfo
        startInfo = New System.Diagnostics.ProcessStartInfo(ReplyFromClick)
        System.Diagnostics.Process.Start(startInfo)
        Return
    End Sub

    Private Sub WwwPDFMaguscomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WwwPDFMaguscomToolStripMenuItem.Click
        Dim ReplyFromClick As String = "http://www.pdftools.example"

        Dim startInfo As System.Diagnostics.ProcessStartInfo
        startInfo = New System.Diagnostics.ProcessStartInfo(ReplyFromClick)
        System.Diagnostics.Process.Start(startInfo)
        Return
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        AboutBox.ShowDialog()
    End Sub

    Private Sub EnterLicenseKeyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EnterLicenseKeyToolStripMenuItem.Click
        RegisterForm.ShowDialog()
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        ' Builds the same checkout address as the Buy Now menu item.
        Dim ReplyFromClick As String = "https://secure.shareit.com/shareit/checkout.html?PRODUCT[YOUR_PRODUCT_ID]=1&HADD[YOUR_PRODUCT_ID][ADDITIONAL1]=" & AppValidator.AppSerialNumberAsString() & "&languageid=1&stylefrom=YOUR_PRODUCT_ID&nolselection=1&oplayout=EU"

        Dim startInfo As System.Diagnostics.ProcessStartInfo
        startInfo = New System.Diagnostics.ProcessStartInfo(ReplyFromClick)
        System.Diagnostics.Process.Start(startInfo)
        Return
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        Dim ReplyFromClick As String = "http://www.pdftools.example/index.php?pageid=26&sid=0&l=1"

        Dim startInfo As System.Diagnostics.ProcessStartInfo
        startInfo = New System.Diagnostics.ProcessStartInfo(ReplyFromClick)
        System.Diagnostics.Process.Start(startInfo)
        Return
    End Sub

    Private Sub ToolStripDropDownButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.Click
    End Sub

    Private Sub ToolStripDropDownButton1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripDropDownButton1.DoubleClick
        ' The help parent form is created once, on first use, and reused afterwards.
        If mHelpParent Is Nothing Then
            mHelpParent = New System.Windows.Forms.Form()
        End If
        Help.ShowHelp(mHelpParent, "pdftrt.hlp")
    End Sub

    Private mHelpParent As System.Windows.Forms.Form
    Private MouseClickStatus As Boolean

    Private Sub ReplaceWith_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ReplaceWith.KeyUp
        ' Pressing Enter in the Replace box starts a run, the same as the Start button.
        If e.KeyCode = Keys.Enter Then Me.Start()
    End Sub

    Private Sub ReplaceWith_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplaceWith.TextChanged

    End Sub

    Private Sub ContextMenuFiles_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuFiles.Opening

    End Sub

    Private Sub ViewOriginalFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewOriginalFileToolStripMenuItem.Click
        Dim startInfo As System.Diagnostics.ProcessStartInfo
        Dim ThisItem As Integer

        ThisItem = Me.ListView1.SelectedItems(0).Index
        If ThisItem < 0 Then Exit Sub

        startInfo = New System.Diagnostics.ProcessStartInfo(Me.ListView1.Items(ThisItem).SubItems(3).Text)
        System.Diagnostics.Process.Start(startInfo)
    End Sub

    ''' <summary>
    ''' Opens the path in column 4. That column starts as the source path, so before a save this
    ''' opens the original file.
    ''' </summary>
    Private Sub ViewChangedFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewChangedFileToolStripMenuItem.Click
        Dim startInfo As System.Diagnostics.ProcessStartInfo
        Dim ThisItem As Integer
        Dim NewFileName As String

        ThisItem = Me.ListView1.SelectedItems(0).Index
        If ThisItem < 0 Then Exit Sub

        NewFileName = Me.ListView1.Items(ThisItem).SubItems(4).Text
        If NewFileName = Nothing Then
            MsgBox("File not found.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        startInfo = New System.Diagnostics.ProcessStartInfo(NewFileName)
        System.Diagnostics.Process.Start(startInfo)
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        OpenPreset()
    End Sub

    ''' <summary>
    ''' Loads a preset file into the grid. The first pair overwrites the placeholder row, the rest
    ''' are appended, and a new placeholder closes the list. When the working directory is the
    ''' application folder, the dialog starts in My Documents. A loaded list of exactly 1000 entries
    ''' is reported as cut at 1000.
    ''' </summary>
    Private Sub OpenPreset()
        Me.OpenFileDialog1.Multiselect = False
        Me.OpenFileDialog1.CheckPathExists = True
        Me.OpenFileDialog1.CheckFileExists = True
        Me.OpenFileDialog1.AddExtension = True
        If My.Computer.FileSystem.CurrentDirectory = My.Application.Info.DirectoryPath Then
            Me.OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Else
            Me.OpenFileDialog1.InitialDirectory = My.Computer.FileSystem.CurrentDirectory
        End If
        Me.OpenFileDialog1.FileName = ""
        Me.OpenFileDialog1.Filter = "Text File (*.txt)|*.txt|All Files (*.*)|*.*"
        If Me.OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim mPresetFile As New PresetFile
            Dim x As Integer
            If mPresetFile.ReadFile(Me.OpenFileDialog1.FileName) = -1 Then
                MsgBox("Couldn't open file.")
            End If
            ListView2.Items(ListView2.Items.Count - 1).Text = MyTextMisc.ClearText(mPresetFile.FindWhat(0))
            ListView2.Items(ListView2.Items.Count - 1).SubItems(1).Text = mPresetFile.ReplaceWith(0)
            For x = 1 To mPresetFile.ReplaceWith.Length - 1
                ListView2.Items.Add(mPresetFile.FindWhat(x))
                ListView2.Items(ListView2.Items.Count - 1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, mPresetFile.ReplaceWith(x)))
            Next
            ListView2.Items.Add("[ Empty ]")
            ListView2.Items(ListView2.Items.Count - 1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Nothing))
            If mPresetFile.ReplaceWith.Length = 1000 Then
                MsgBox("Only first 1000 items has been added to the list.")
            End If
            mPresetFile.Dispose()
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        SavePreset()
    End Sub

    ''' <summary>
    ''' Writes every grid row except the placeholder to a preset file. With three rows, holding two
    ''' pairs and the placeholder, both arrays are sized to two entries, indices 0 and 1.
    ''' </summary>
    Private Sub SavePreset()
        Me.SaveFileDialog1.CheckFileExists = False
        Me.SaveFileDialog1.CheckPathExists = True
        Me.SaveFileDialog1.AddExtension = True
        If My.Computer.FileSystem.CurrentDirectory = My.Application.Info.DirectoryPath Then
            Me.SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        Else
            Me.SaveFileDialog1.InitialDirectory = My.Computer.FileSystem.CurrentDirectory
        End If
        Me.SaveFileDialog1.Filter = "Text File (*.txt)|*.txt|All Files (*.*)|*.*"
        If Me.SaveFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Dim mPresetFile As New PresetFile
            Dim x As Integer
            ReDim Preserve mPresetFile.FindWhat(ListView2.Items.Count - 2)
            ReDim Preserve mPresetFile.ReplaceWith(ListView2.Items.Count - 2)
            For x = 0 To ListView2.Items.Count - 2
                mPresetFile.FindWhat(x) = ListView2.Items(x).Text
                mPresetFile.ReplaceWith(x) = ListView2.Items(x).SubItems(1).Text
            Next
            If mPresetFile.WriteFile(SaveFileDialog1.FileName) = False Then
                MsgBox("Couldn't save file.")
            End If
            mPresetFile.Dispose()
        End If
    End Sub

    Private Sub DoPasteFromClipBoard()
        Dim ReplyFromBox As String
        Dim MyArray() As String

        ' Each CRLF, LF or CR ends a line, turned into a carriage return to split on, so each
        ' line becomes one entry. Entries fill only the Find column, the first line replaces the
        ' placeholder row, and at most 1000 lines are taken.
        ReplyFromBox = Replace(Replace(My.Computer.Clipboard.GetText, vbCrLf, vbCr), vbLf, vbCr)
        ' An empty clipboard leaves the grid as it was.
        If ReplyFromBox = Nothing Then Exit Sub

        MyArray = ReplyFromBox.Split(ControlChars.Cr)
        Dim ArraySize As Integer
        ArraySize = MyArray.Length
        If ArraySize > 1000 Then
            MsgBox("Too many lines. Only first 1000 will be pasted.", MsgBoxStyle.Exclamation)
            ArraySize = 1000
        End If

        ListView2.Items(ListView2.Items.Count - 1).Text = MyTextMisc.ClearText(MyArray(0))
        ListView2.Items(ListView2.Items.Count - 1).SubItems(1).Text = Nothing

        Dim x As Integer
        For x = 1 To ArraySize - 1
            ListView2.Items.Add(MyTextMisc.ClearText(MyArray(x)))
            ListView2.Items(ListView2.Items.Count - 1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Nothing))
        Next

        ListView2.Items.Add("[ Empty ]")
        ListView2.Items(ListView2.Items.Count - 1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Nothing))
    End Sub

    Private Sub PasteFromClipBoard_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles PasteFromClipBoard.LinkClicked
        DoPasteFromClipBoard()
    End Sub

    Private Sub PasteFromClipboardToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteFromClipboardToolStripMenuItem.Click
        DoPasteFromClipBoard()
    End Sub

    Private Sub SavePresetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SavePresetToolStripMenuItem.Click
        SavePreset()
    End Sub

    Private Sub OpenPresetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenPresetToolStripMenuItem.Click
        OpenPreset()
    End Sub

    Private Sub ClearListToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearListToolStripMenuItem1.Click
        ' Clearing leaves only the placeholder, which keeps the rule that the last row is "[ Empty
        ' ]".
        ListView2.Items.Clear()
        ListView2.Items.Add("[ Empty ]")
        ListView2.Items(ListView2.Items.Count - 1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Nothing))
    End Sub

    Private Sub ContextMenuAdvanced_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuAdvanced.Opening

    End Sub

    ''' <summary>
    ''' Removes every selected row, then makes sure the grid still ends with a placeholder, adding
    ''' one when the last row holds real text or the grid is empty.
    ''' </summary>
    Private Sub DeleteItemToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteItemToolStripMenuItem1.Click
        Do
            ListView2.Items(ListView2.SelectedItems(0).Index).Remove()
        Loop While ListView2.SelectedItems.Count > 0

        If ListView2.Items.Count > 0 Then

            If ListView2.Items(ListView2.Items.Count - 1).Text <> "[ Empty ]" Then
                ListView2.Items.Add("[ Empty ]")
                ListView2.Items(ListView2.Items.Count - 1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Nothing))
            End If
        Else
            ListView2.Items.Add("[ Empty ]")
            ListView2.Items(ListView2.Items.Count - 1).SubItems.Insert(1, New System.Windows.Forms.ListViewItem.ListViewSubItem(Nothing, Nothing))
        End If
    End Sub
End Class
