''' <summary>The start of Form1, its path boxes, and the four conversions it hides.</summary>
Public Class ConversionTests

    ''' <summary>
    ''' Both placeholder texts are compared verbatim with the box contents, so the tests can tell a
    ''' placeholder apart from text the user typed.
    ''' </summary>
    Private Const DxfPlaceholder As String = "ここに 『dxf』 ファイルをドラッグしてください"
    Private Const TemplatePlaceholder As String = "ここに 『テンプレート』 ファイルをドラッグしてください"

    ''' <summary>Shows the hidden button, clicks it on the DXF and returns the lines written.</summary>
    Private Function Convert(button As String, ext As String, ParamArray entities As String()()) As String()
        ' Each run gets a fresh temporary folder, so any output file the test reads can only come
        ' from that run.
        Dim dxf As String = WriteDxf(NewDir(), entities)
        Using form = ShowForm()
            Ctl(Of TextBox)(form, "TextBox1").Text = dxf
            ' Buttons 1 to 4 start hidden, and PerformClick raises Click only when the button can
            ' be selected, so each button is made visible first.
            Ctl(Of Button)(form, button).Visible = True
            ' MessageCaption returns the caption of any window other than Form1 that opens, so
            ' Null here means the conversion finished without showing a message box.
            Assert.Null(MessageCaption(Sub() Ctl(Of Button)(form, button).PerformClick()))
        End Using
        ' The output path is the DXF path with its four-character ".dxf" cut off and ext added,
        ' for example part.dxf becoming part.csv.
        Return File.ReadAllLines(dxf.Remove(dxf.Length - 4) + ext)
    End Function

    <Fact>
    Public Sub Start_ShowsTitlePlaceholdersAndOnlyButtons5To8()
        Using form = ShowForm()
            Assert.Equal("DXF→マシンデータに変換Ver1.0", form.Text)
            Assert.Equal(DxfPlaceholder, Ctl(Of TextBox)(form, "TextBox1").Text)
            Assert.Equal(Color.Gray, Ctl(Of TextBox)(form, "TextBox1").ForeColor)
            Assert.Equal(TemplatePlaceholder, Ctl(Of TextBox)(form, "TextBox2").Text)
            Assert.Equal(Color.Gray, Ctl(Of TextBox)(form, "TextBox2").ForeColor)
            For i = 1 To 8
                ' Only buttons 5 to 8 are visible at start.
                Assert.Equal(i >= 5, Ctl(Of Button)(form, "Button" & i).Visible)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PathBoxes_FocusClearsPlaceholderAndLeavingBlankBringsItBack()
        Using form = ShowForm()
            For Each pair In {({"TextBox1", DxfPlaceholder}), ({"TextBox2", TemplatePlaceholder})}
                Dim box = Ctl(Of TextBox)(form, pair(0))
                Raise(box, "OnGotFocus", EventArgs.Empty)
                Assert.Equal("", box.Text)
                Assert.Equal(Color.Black, box.ForeColor)
                ' A box holding only spaces counts as blank, so losing focus brings the
                ' placeholder back.
                box.Text = "   "
                Raise(box, "OnLostFocus", EventArgs.Empty)
                Assert.Equal(pair(1), box.Text)
                Assert.Equal(Color.Gray, box.ForeColor)
                Raise(box, "OnGotFocus", EventArgs.Empty)
                box.Text = "/tmp/typed.dxf"
                Raise(box, "OnLostFocus", EventArgs.Empty)
                ' Focusing a box that holds a typed path leaves the path alone, so only
                ' placeholder text is cleared on focus.
                Raise(box, "OnGotFocus", EventArgs.Empty)
                Assert.Equal("/tmp/typed.dxf", box.Text)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub DropFile_PutsFirstPathInTheBoxInBlack()
        Using form = ShowForm()
            For Each name In {"TextBox1", "TextBox2"}
                Dim box = Ctl(Of TextBox)(form, name)
                ' Two paths are dropped here, and only the first one ends up in the box.
                Raise(box, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {"/tmp/" & name, "/tmp/other"}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None))
                Assert.Equal("/tmp/" & name, box.Text)
                Assert.Equal(Color.Black, box.ForeColor)
            Next
            Dim fileEnter = FileDrop("/tmp/a.dxf")
            Raise(Ctl(Of TextBox)(form, "TextBox1"), "OnDragEnter", fileEnter)
            Assert.Equal(DragDropEffects.Copy, fileEnter.Effect)
            ' Plain text data gets None even though Copy is allowed, so only file drops are
            ' accepted.
            Dim textEnter = New DragEventArgs(New DataObject(DataFormats.Text, "a.dxf"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
            Raise(Ctl(Of TextBox)(form, "TextBox1"), "OnDragEnter", textEnter)
            Assert.Equal(DragDropEffects.None, textEnter.Effect)
        End Using
    End Sub

    ' A TEXT after the circles carries a group 40 (its height), which must not give another row.
    <Fact>
    Public Sub Button1_WritesCsvRowPerCircleOrArc()
        Dim lines = Convert("Button1", ".csv", Entity("CIRCLE", "12.346", "6.781", "0", "2.5"), Entity("ARC", "1", "2", "0", "3"), Entity("TEXT", "5", "6", "0", "1.8"))
        ' 12.346 and 6.781 are rounded to two places, 1 and 2 stay unpadded, and each row ends
        ' with a comma.
        Assert.Equal({"12.35,6.78,0,2.5,", "1,2,0,3,"}, lines)
    End Sub

    <Fact>
    Public Sub Button2_WritesNcMovePerCircleOrArc()
        Dim lines = Convert("Button2", ".NC", Entity("CIRCLE", "12.346", "6.781", "0", "2.5"), Entity("ARC", "1", "2", "0", "3"), Entity("TEXT", "5", "6", "0", "1.8"))
        ' Each hole is a G00 move with three decimals (1 becomes 1.000), followed by a call to
        ' subprogram N0101, which is written after the M99.
        Assert.Equal({"N0100", "C003", "D00", "B40001", "G90", "G00X12.346Y6.781", "M98P0101", "G00X1.000Y2.000", "M98P0101", "M99", "N0101", "G01Z-50.", "M99"}, lines)
    End Sub

    <Fact>
    Public Sub Button3_WritesWireProgramPerPoint()
        Dim lines = Convert("Button3", ".NC", Entity("POINT", "10", "5", "0"), Entity("CIRCLE", "7", "7", "0", "1"), Entity("POINT", "25.5", "5", "0"))
        ' Only POINT entities give moves, so the CIRCLE at 7,7 is skipped, and the main program
        ' ends with M02 instead of M99.
        Assert.Equal({"N0100", "C003", "D00", "B40001", "G90", "G00X10.000Y5.000", "M98P0101", "G00X25.500Y5.000", "M98P0101", "M02", "N0101", "G01Z-50.", "M99"}, lines)
    End Sub

    <Fact>
    Public Sub Button4_WritesFourToolSectionsWithSteps()
        Dim lines = Convert("Button4", ".NCD", Entity("POINT", "10", "5", "0"), Entity("POINT", "25", "5", "0"), Entity("POINT", "25", "12.5", "0"))
        ' Each tool's cycle line holds the first point in absolute form.
        Dim sections = {"G98G81X10.000Y5.000Z-4.0R-98.0F40", "G98G83X10.000Y5.000Z-22.0R-98.0Q0.1F40", "G98G82X10.000Y5.000Z-5.0R-98.0P10000F40", "G98G84X10.000Y5.000Z-7.0R-98.0F400"}
        For t = 1 To 4
            Assert.Contains("T0" & t & "M06", lines)
            Dim first = Array.IndexOf(lines, sections(t - 1))
            ' IndexOf returns -1 when the line is missing, so first > 0 proves each cycle line
            ' exists.
            Assert.True(first > 0, sections(t - 1))
            ' The later points are steps from the previous one: (25,5) minus (10,5) gives X15 Y0,
            ' and (25,12.5) minus (25,5) gives X0 Y7.5. G80 then ends the cycle.
            Assert.Equal({"X15.000Y0.000", "X0.000Y7.500", "G80"}, lines.Skip(first + 1).Take(3))
        Next
        Assert.Equal("%", lines.Last())
    End Sub

End Class
