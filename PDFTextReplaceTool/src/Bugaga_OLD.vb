' Stamps a rotated demo text onto chosen PDF pages by adding objects instead of editing existing
' ones. CreateBugaga2 adds three objects numbered from one past the document's highest number: the
' text stream is N, the font descriptor N+1 and the font N+2, and it returns N.
' ApplyBuagagForPages2 rebuilds the references from that N. For each page, DoBugagaFont then adds
' the font to the page resources and DoBugagaText appends the stream to the page Contents. Each
' step first checks for its own earlier result, so a repeated run adds no second copy.
Imports VelneLia

Module Bugaga_OLD

#Region "Bugaga"

    ''' <summary>
    ''' Returns an uncompressed content stream that draws Message as dark grey filled text with
    ''' 0.299 character spacing, with lines ending in carriage returns, which PDF accepts as line
    ''' ends. Message goes between parentheses without escaping, so it must not hold unbalanced
    ''' parentheses or backslashes.
    ''' </summary>
    Public Function GetBugagaTextObject(ByVal Message As String, ByVal ObjectNumber As Integer) As PDFObject
        Dim P As New PDFObject

        Dim Contents As String
        ' q/Q keep colour and matrix changes from leaking into later page content. The text is 48
        ' pt in font resource ELNOTEC001. The matrix uses 0.7071 (cos 45°) to turn the text 45°
        ' about point 170,290.
        Contents = "q" & vbCr & "BT" & vbCr & _
        "0.299 Tc 0 Tw 100 Tz 0 TL" & vbCr & _
          "0.1 0.1 0.1 rg" & vbCr & _
          "0.1 0.1 0.1 RG" & vbCr & _
          "0 Tr" & vbCr & _
          "/ELNOTEC001 48 Tf" & vbCr & _
        "0.7071 0.7071 -0.7071 0.7071 170 290 Tm" & vbCr & _
          "(" & Message & ") Tj" & vbCr & _
        vbCr & _
        "ET" & vbCr & "Q"


        ' New objects use generation 0, and the caller picks ObjectNumber so that it does not
        ' clash with numbers already in use.
        P.GenerationNumber = 0
        P.ObjectNumber = ObjectNumber


        ' Encoding.ASCII replaces any character above 127 with '?', so Message should be plain
        ' ASCII.
        P.DecompressedStream = System.Text.Encoding.ASCII.GetBytes(Contents)
        P.DictionaryValue.Add("Length", P.DecompressedStream.ToString, -1, 1)
        ' ElnoTecInfo is the marker that CreateBugaga2 searches for, so later runs reuse this
        ' object.
        P.DictionaryValue.Add("ElnoTecInfo", "/Text", -1, 1)

        Return P
    End Function

    ''' <summary>
    ''' The font name ELNOTEC001 must match the Tf operator in the text stream and the resource key
    ''' added by DoBugagaFont.
    ''' </summary>
    Public Function Bugaga_Font(ByVal FontDescriptorID As String) As Dictionary
        Dim D As New Dictionary

        D.Add("Type", "/Font", -1, 1)
        D.Add("Subtype", "/TrueType", -1, 1)
        D.Add("BaseFont", "/Arial", -1, 1)
        D.Add("Name", "/ELNOTEC001", -1, 1)
        D.Add("Encoding", "/WinAnsiEncoding", -1, 1)
        ' FirstChar 32 and LastChar 255 require the Widths array to hold 255 - 32 + 1 = 224
        ' numbers, one for each code in that range.
        D.Add("FirstChar", "32", -1, 1)
        D.Add("LastChar", "255", -1, 1)
        D.Add("Widths", "[ 278 278 355 556 556 889 667 190 333 333 389 584 278 333 278 278 556 556 556 556 556 556 556 556 556 556 278 278 584 584 584 556 1015 667 667 722 722 667 610 778 722 278 500 667 556 832 722 778 667 778 722 667 610 722 667 944 667 667 610 278 278 278 469 556 333 556 556 500 556 556 278 556 556 222 222 500 222 832 556 556 556 556 333 500 278 556 500 722 500 500 500 334 260 334 584 750 556 750 222 556 333 1000 556 556 333 1000 667 333 1000 750 610 750 750 222 222 333 333 350 556 1000 333 1000 500 333 944 750 500 667 278 333 556 556 556 556 260 556 333 736 370 556 584 333 736 552 400 549 333 333 333 576 537 278 333 333 365 556 834 834 834 610 667 667 667 667 667 667 1000 722 667 667 667 667 278 278 278 278 722 722 778 778 778 778 778 584 778 722 722 722 722 667 667 610 556 556 556 556 556 556 889 500 556 556 556 556 278 278 278 278 556 556 556 556 556 556 556 549 610 556 556 556 556 500 556 500 ]", -1, 1)
        ' FontDescriptorID is an indirect reference such as "42 0 R", which CreateBugaga2 builds
        ' from the descriptor's object number.
        D.Add("FontDescriptor", FontDescriptorID, -1, 1)

        D.Add("ElnoTecInfo", "/Font", -1, 1)

        Return D
    End Function

    Public Function Bugaga_FontDescriptor() As Dictionary
        Dim D As New Dictionary

        D.Add("Type", "/FontDescriptor", -1, 1)
        D.Add("FontName", "/Arial", -1, 1)
        ' A flag value of 32 sets the Nonsymbolic bit, which fits the standard Latin encoding
        ' named in the font dictionary.
        D.Add("Flags", "32", -1, 1)
        D.Add("FontBBox", "[-250 -144 2664 864]", -1, 1)
        D.Add("Ascent", "864", -1, 1)
        D.Add("Descent", "-144", -1, 1)
        D.Add("CapHeight", "864", -1, 1)
        D.Add("AvgWidth", "432", -1, 1)
        D.Add("MaxWidth", "2664", -1, 1)
        D.Add("MissingWidth", "2664", -1, 1)
        D.Add("StemV", "78", -1, 1)
        D.Add("ItalicAngle", "0", -1, 1)
        ' The marker value tells this descriptor apart from the text and font objects that carry
        ' the same key.
        D.Add("ElnoTecInfo", "/FontDescriptor", -1, 1)

        Return D
    End Function

    Public Function CreateBugaga2(ByRef PDFFile As PDFDocument) As Integer
        Dim BugagaFont As PDFObject
        Dim BugagaFontDescriptor As PDFObject
        Dim BugagaText As PDFObject

        Dim res As Integer

        ' A marked text object that already exists means the demo objects were added before, so
        ' the lookup result is returned and nothing new is created.
        res = PDFFile.FindObjectByDictionaryPair("ElnoTecInfo", "/Text")
        If res <> -1 Then
            Return res
        End If

        Dim MaxUsedObjectNumber As Integer
        ' Numbering starts one past the highest number in use. For a highest number of 40, the
        ' text is 41, the descriptor 42 and the font 43.
        MaxUsedObjectNumber = PDFFile.MaxObjectNumber + 1

        BugagaText = GetBugagaTextObject("ElnoTec.com", MaxUsedObjectNumber)
        PDFFile.AddObject(BugagaText)

        BugagaFontDescriptor = New PDFObject
        BugagaFontDescriptor.ObjectNumber = MaxUsedObjectNumber + 1
        BugagaFontDescriptor.GenerationNumber = 0
        ' The descriptor is created before the font because the font's FontDescriptor entry is
        ' built from the descriptor's object number.
        BugagaFontDescriptor.DictionaryValue = Bugaga_FontDescriptor()
        PDFFile.AddObject(BugagaFontDescriptor)

        BugagaFont = New PDFObject
        BugagaFont.ObjectNumber = MaxUsedObjectNumber + 2
        BugagaFont.GenerationNumber = 0
        BugagaFont.DictionaryValue = Bugaga_Font(BugagaFontDescriptor.ObjectNumber.ToString & " 0 R")
        PDFFile.AddObject(BugagaFont)

        ' Callers pass this N to ApplyBuagagForPages2, which rebuilds the same three references
        ' from it.
        Return MaxUsedObjectNumber
    End Function

    ''' <summary>
    ''' Returns False when the page, its font resources or their Font entry cannot be found, and
    ''' True whether the font was added now or was already there.
    ''' </summary>
    Public Function DoBugagaFont(ByVal PageNumber As Integer, ByRef PDFFile As PDFDocument, ByVal BugagaFontRef As String) As Boolean
        Dim ResourceIndex As Integer
        Dim FontIndex As Integer
        Dim FontLevel As Integer
        Dim FontParent As Integer
        Dim ELNOTEC001Index As Integer


        If PageNumber < 1 Then Return False


        Dim PageRefString As String
        PageRefString = ""

        Dim PageIndex As Integer
        PageIndex = PDFFile.GetObjectIndex(PageRefString)

        If PageIndex = -1 Then Return False

        ResourceIndex = PDFFile.GetObjectIndex(PageIndex, "Resources/Font")


        If ResourceIndex = -1 Then Return False

        FontIndex = PDFFile.Objects(ResourceIndex).DictionaryValue.IndexOf("Font")
        If FontIndex = -1 Then Return False

        ' The parent and level of the Font entry decide where the new font goes: it is added as a
        ' child of Font, one level deeper.
        FontParent = PDFFile.Objects(ResourceIndex).DictionaryValue.Parent(FontIndex)
        FontLevel = PDFFile.Objects(ResourceIndex).DictionaryValue.Level(FontIndex)

        ELNOTEC001Index = PDFFile.Objects(ResourceIndex).DictionaryValue.IndexOf("ELNOTEC001", FontParent)

        ' The resources object is copied, and the copy, with the new font entry and a /Page
        ' marker, is passed to AddObject, so the stored object itself is not edited.
        If ELNOTEC001Index = -1 Then
            Dim BugagaFont As New PDFObject(PDFFile.Objects(ResourceIndex))
            BugagaFont.DictionaryValue.Add("ELNOTEC001", BugagaFontRef, FontIndex, FontLevel + 1)
            BugagaFont.DictionaryValue.Add("ElnoTecInfo", "/Page", -1, 0)
            PDFFile.AddObject(BugagaFont)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Appends the text stream reference to the page's Contents array so the stamp is drawn along
    ''' with the page.
    ''' </summary>
    Private Function DoBugagaText(ByVal PageNumber As Integer, ByRef PDFFile As PDFDocument, ByVal BugagaTextID As String) As Boolean
        Dim ContentsString As String
        Dim Contents() As String

        If PageNumber < 1 Then Return False

        Dim PageRefString As String
        PageRefString = ""

        Dim PageIndex As Integer
        PageIndex = PDFFile.GetObjectIndex(PageRefString)

        If PageIndex = -1 Then Return False


        ContentsString = PDFFile.Objects(PageIndex).DictionaryValue.ValueOf("Contents", -1)

        ' A page without a Contents value gets no stamp and reports False.
        If ContentsString = "" Then
            Return False
        End If

        Contents = MyTextMisc.ParseArray(ContentsString)

        ' The reference is added only when it is absent, so repeated runs leave Contents
        ' unchanged; for example, ["5 0 R"] with "41 0 R" becomes ["5 0 R", "41 0 R"].
        If Array.IndexOf(Contents, BugagaTextID) = -1 Then
            ' ReDim Preserve with Contents.Length as the new upper bound grows the array by one
            ' and leaves the last slot for the new reference.
            ReDim Preserve Contents(Contents.Length)
            Contents(Contents.Length - 1) = BugagaTextID

            ContentsString = MyTextMisc.ArrayToString(Contents)


            ' As in the font step, a modified copy of the page object is added rather than the
            ' original being changed.
            Dim new_page As New PDFObject(PDFFile.Objects(PageIndex))
            new_page.DictionaryValue.SetValue("Contents", ContentsString, -1)
            new_page.DictionaryValue.Add("ElnoTecInfo", "/Page", -1, 1)

            PDFFile.AddObject(new_page)

        End If

        Return True

    End Function

    ''' <summary>
    ''' Pages holds 1-based page numbers, and DemoObjectNumber must be the N that CreateBugaga2
    ''' returned.
    ''' </summary>
    Public Function ApplyBuagagForPages2(ByVal Pages() As Integer, ByRef PDFFile As PDFDocument, ByVal DemoObjectNumber As Integer) As Boolean
        Dim PageNumber As Integer
        Dim BugagaTextID As String
        Dim BugagaBackgroundID As String
        Dim BugagaFontID As String

        For PageNumber = LBound(Pages) To UBound(Pages)
            BugagaTextID = DemoObjectNumber.ToString & " 0 R"
            BugagaBackgroundID = (DemoObjectNumber + 1).ToString & " 0 R"
            BugagaFontID = (DemoObjectNumber + 2).ToString & " 0 R"

            ' The font must be in the resources before the stream that names it is attached. The
            ' first page that fails stops the loop and returns False, and pages done before it
            ' stay changed.
            If Not DoBugagaFont(Pages(PageNumber), PDFFile, BugagaFontID) Then Return False
            If Not DoBugagaText(Pages(PageNumber), PDFFile, BugagaTextID) Then Return False
        Next


        Return True
    End Function

#End Region


End Module
