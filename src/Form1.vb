' Converts DXF text files into other text files, one converter per button: a CSV of circle and arc
' values, NC programs built from circle, arc or point positions, a coordinate list, or a copy of a
' template with point coordinates filled in. Each converter reads the path in TextBox1 and scans
' the file line by line with the same two-variable state machine. In it, cod marks that an
' entity's marker line was seen, and j records which group code the next value line belongs to.
' Each converter writes a file whose name is derived from that path. TextBox1 and TextBox2 show
' gray placeholder text until focused or filled, and drag-and-drop or the open buttons feed paths
' in or pass them to File_Open_as_NotePad.
Imports System.IO
Public Class Form1

    ''' <summary>
    ''' Read only by Form1_Load; because the field is Public, a value set before the form loads
    ''' takes the extra hiding branch there.
    ''' </summary>
    Public CYRINIAFlG As Boolean = False
    ''' <summary>
    ''' These placeholder texts are compared exactly by GotFocus and written back by LostFocus and
    ''' Form1_Load, so a change here changes all three in step.
    ''' </summary>
    Private Const dxf_Text As String = "ここに 『dxf』 ファイルをドラッグしてください"
    Private Const Template_Text As String = "ここに 『テンプレート』 ファイルをドラッグしてください"

    ''' <summary>
    ''' Only the first dropped path is used. A drop on TextBox1 or TextBox2 stores the path, while a
    ''' drop on TextBox3 only opens the file in Notepad and leaves the box unchanged.
    ''' </summary>
    Private Sub TextBox1_DragDrop(sender As Object, e As DragEventArgs) Handles TextBox1.DragDrop, TextBox2.DragDrop, TextBox3.DragDrop


        ' GetData returns the dropped file paths as a string array; DragEnter lets the drop
        ' through only when file-drop data is present.
        Dim fileNames() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        If sender.Equals(TextBox1) Then
            ' This replaces the placeholder text and turns the box black, as GotFocus does.
            TextBox1.Text = fileNames(0)
            TextBox1.ForeColor = Color.Black
        ElseIf sender.Equals(TextBox2) Then
            TextBox2.Text = fileNames(0)
            TextBox2.ForeColor = Color.Black
        ElseIf sender.Equals(TextBox3) Then
            File_Open_as_NotePad(fileNames(0))
        End If

    End Sub

    ''' <summary>
    ''' Copy is allowed for file drops and None otherwise; with None the drop is refused, so the
    ''' DragDrop handler only ever sees file paths.
    ''' </summary>
    Private Sub TextBox1_DragEnter(sender As Object, e As DragEventArgs) Handles TextBox1.DragEnter, TextBox2.DragEnter, TextBox3.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Writes one CSV row per CIRCLE or ARC entity once its group code 40 value is read, holding
    ''' the values of codes 10, 20, 30 and 40 in that order, each rounded to two decimals.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim sfil As String
        Dim tfil As String
        Dim j As Integer = 0
        Dim cod As Integer = 0
        Dim txt_num As Double
        Dim sx1 As Double = 0
        Dim sy1 As Double = 0
        Dim sx2 As Double = 0
        Dim sy2 As Double = 0

        sfil = TextBox1.Text
        ' The last four characters are replaced, so part.dxf becomes part.csv; this relies on a
        ' three-letter extension with its dot.
        tfil = sfil.Remove(sfil.Length - 4) + ".csv"


        ' The writer is opened before the reader, so the output file is created or emptied even
        ' when the source cannot be read. Both are opened in the Try, whose Catch closes them.
        Dim sw As System.IO.StreamWriter = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            sw = New System.IO.StreamWriter(tfil, False)
            sr = New System.IO.StreamReader(sfil, System.Text.Encoding.Default)
            ' Peek returns -1 at the end of the stream, which ends the loop after the last line.
            While sr.Peek() >= 0
                Dim str As String
                str = sr.ReadLine()

                ' IndexOf matches the marker anywhere in the line, so any line containing CIRCLE
                ' or ARC restarts the entity and clears j; the other converters need the whole
                ' line to equal the marker.
                If (str.IndexOf("CIRCLE") >= 0) Then
                    cod = 1
                    j = 0
                ElseIf (str.IndexOf("ARC") >= 0) Then
                    cod = 2
                    j = 0
                Else

                End If
                ' cod is cleared once a row is written, so later 10/20/30/40 pairs wait for the
                ' next CIRCLE or ARC.
                If cod >= 1 And j = 0 Then

                    ' In the waiting state a numeric line is taken as a group code. Codes 10, 20,
                    ' 30 and 40 set j so that the following line is read as that code's value,
                    ' while other numbers and text are passed over.
                    If Double.TryParse(str, txt_num) Then
                        If txt_num = 10 Then
                            j = 1
                        ElseIf txt_num = 20 Then
                            j = 2
                        ElseIf txt_num = 30 Then
                            j = 3
                        ElseIf txt_num = 40 Then
                            j = 4
                        End If
                    End If
                ElseIf cod >= 1 And j >= 1 Then
                    ' After a value is stored, j returns to 0 so the next line is read as a group
                    ' code again; if the value line does not parse, j stays set and the next
                    ' numeric line is taken as the value.
                    If Double.TryParse(str, txt_num) Then
                        If j = 1 Then
                            ' Two decimal places, e.g. 12.3456 becomes 12.35.
                            sx1 = Math.Round(txt_num, 2)
                            j = 0
                        ElseIf j = 2 Then
                            sy1 = Math.Round(txt_num, 2)
                            j = 0
                        ElseIf j = 3 Then
                            sx2 = Math.Round(txt_num, 2)
                            j = 0
                        ElseIf j = 4 Then
                            sy2 = Math.Round(txt_num, 2)
                            j = 0
                            ' A row is written only when the code 40 value arrives and ends with a
                            ' trailing comma, e.g. 12.35,4,0,5,.
                            sw.WriteLine(sx1.ToString() + "," + sy1.ToString() + "," + sx2.ToString() + "," + sy2.ToString() + ",")
                            ' Resetting here means that a later entity lacking one of the codes
                            ' writes 0 in that column.
                            sx1 = 0
                            sy1 = 0
                            sx2 = 0
                            sy2 = 0
                            cod = 0
                        End If
                    End If
                End If

            End While
            sr.Close()
            sw.Close()

        Catch ex As Exception
            ' The null-conditional Close covers a failure before either stream was opened; after a
            ' read failure the partly written output file stays on disk.
            sr?.Close()
            sw?.Close()
            MessageBox.Show("データに問題があります。", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an NC program from fixed header lines, then a G00 line with the code 10 and 20 values
    ''' plus an M98P0101 line for each CIRCLE or ARC, then fixed trailer lines.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

        Dim sfil As String
        Dim tfil As String
        Dim j As Integer = 0
        Dim cod As Integer = 0
        Dim txt_num As Double
        Dim sx As Double = 0
        Dim sy As Double = 0

        sfil = TextBox1.Text
        ' The last four characters are replaced, e.g. part.dxf becomes part.NC.
        tfil = sfil.Remove(sfil.Length - 4) + ".NC"


        Dim sw As System.IO.StreamWriter = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            sw = New System.IO.StreamWriter(tfil, False)
            sr = New System.IO.StreamReader(sfil, System.Text.Encoding.Default)

            sw.WriteLine("N0100")
            sw.WriteLine("C003")
            sw.WriteLine("D00")
            sw.WriteLine("B40001")
            sw.WriteLine("G90")

            While sr.Peek() >= 0
                Dim str As String
                str = sr.ReadLine()

                ' Unlike Button1, the whole line must equal CIRCLE or ARC, so a marker with
                ' surrounding spaces is not recognised.
                If (str = "CIRCLE") Then
                    cod = 1
                    j = 0

                ElseIf (str = "ARC") Then
                    cod = 2
                    j = 0
                Else

                End If

                If cod >= 1 And j = 0 Then

                    If Double.TryParse(str, txt_num) Then
                        If txt_num = 10 Then
                            j = 1
                        ElseIf txt_num = 20 Then
                            j = 2
                        ElseIf txt_num = 30 Then
                            j = 3
                        ElseIf txt_num = 40 Then
                            j = 4
                        End If
                    End If
                ElseIf cod >= 1 And j >= 1 Then
                    If Double.TryParse(str, txt_num) Then
                        If j = 1 Then
                            sx = Math.Round(txt_num, 3)

                            j = 0
                        ElseIf j = 2 Then
                            sy = Math.Round(txt_num, 3)
                            j = 0
                        ElseIf j = 3 Then
                            ' The code 30 value is parsed but discarded; only the code 10 and 20
                            ' values reach the output.
                            j = 0
                        ElseIf j = 4 Then
                            j = 0
                            ' Output is triggered by the code 40 value. Format #.##0 always shows
                            ' three decimals and no leading zero, so 12.3456 rounds to 12.346 and
                            ' prints 12.346, while 0.5 prints .500.
                            sw.WriteLine("G00X" + sx.ToString("#.##0") + "Y" + sy.ToString("#.##0"))
                            sw.WriteLine("M98P0101")
                            sx = 0
                            sy = 0
                            cod = 0
                        End If
                    End If
                End If

            End While

            ' The trailer is written after the loop, so even a file with no matching entities
            ' yields the header and trailer.
            sw.WriteLine("M99")
            sw.WriteLine("N0101")
            sw.WriteLine("G01Z-50.")
            sw.WriteLine("M99")

            sr.Close()
            sw.Close()

        Catch ex As Exception
            sr?.Close()
            sw?.Close()
            MessageBox.Show("データに問題があります。", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Produces the same output shape as Button2, but is driven by POINT entities, and its lines
    ''' are written when the code 30 value arrives because this parser reads no code 40.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        Dim sfil As String
        Dim tfil As String
        Dim j As Integer = 0
        Dim cod As Integer = 0
        Dim txt_num As Double
        Dim sx As Double = 0
        Dim sy As Double = 0

        sfil = TextBox1.Text

        ' An empty path stops the conversion before any file is opened.
        If sfil.Length <= 0 Then
            MessageBox.Show("ファイルを指定して下さい", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        tfil = sfil.Remove(sfil.Length - 4) + ".NC"


        Dim sw As System.IO.StreamWriter = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            sw = New System.IO.StreamWriter(tfil, False)
            sr = New System.IO.StreamReader(sfil, System.Text.Encoding.Default)

            sw.WriteLine("N0100")
            sw.WriteLine("C003")
            sw.WriteLine("D00")
            sw.WriteLine("B40001")
            sw.WriteLine("G90")

            While sr.Peek() >= 0
                Dim str As String
                str = sr.ReadLine()

                If (str = "POINT") Then
                    cod = 1
                    j = 0
                End If

                If cod >= 1 And j = 0 Then

                    If Double.TryParse(str, txt_num) Then
                        If txt_num = 10 Then
                            j = 1
                        ElseIf txt_num = 20 Then
                            j = 2
                        ElseIf txt_num = 30 Then
                            j = 3
                        End If
                    End If
                ElseIf cod >= 1 And j >= 1 Then
                    If Double.TryParse(str, txt_num) Then
                        If j = 1 Then
                            sx = Math.Round(txt_num, 3)

                            j = 0
                        ElseIf j = 2 Then
                            sy = Math.Round(txt_num, 3)
                            j = 0
                        ElseIf j = 3 Then
                            j = 0
                            ' Three decimals as in Button2, so a point at 25 and 7.5 gives
                            ' G00X25.000Y7.500.
                            sw.WriteLine("G00X" + sx.ToString("#.##0") + "Y" + sy.ToString("#.##0"))
                            sw.WriteLine("M98P0101")
                            sx = 0
                            sy = 0
                            cod = 0
                        End If
                    End If
                End If

            End While

            ' The trailer matches Button2's except for its first line, M02.
            sw.WriteLine("M02")
            sw.WriteLine("N0101")
            sw.WriteLine("G01Z-50.")
            sw.WriteLine("M99")

            sr.Close()
            sw.Close()

        Catch ex As Exception
            sr?.Close()
            sw?.Close()
            MessageBox.Show("データに問題があります。", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the initial button visibility, echoes data.dat from the application folder to the
    ''' console when it can be read, and puts the placeholders into both boxes.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Only Button5 through Button8 stay visible. The CYRINIAFlG branch hides the same buttons
        ' again.
        Button1.Visible = False
        Button2.Visible = False
        Button3.Visible = False
        Button4.Visible = False


        If CYRINIAFlG = True Then
            Button3.Visible = False
            Button4.Visible = False
        End If

        Dim sfile_name As String

        sfile_name = AppDomain.CurrentDomain.BaseDirectory + "data.dat"

        ' A missing or unreadable data.dat raises an exception that the empty Catch absorbs, so
        ' loading continues.
        Try
            Using sr As StreamReader = New StreamReader(sfile_name)
                While sr.Peek() >= 0
                    Console.WriteLine(sr.ReadLine())
                End While
            End Using
        Catch ex As Exception
        End Try

        ' The placeholders are set last, in gray, so the boxes start in the state that GotFocus
        ' and LostFocus expect.
        TextBox1.Text = dxf_Text
        TextBox1.ForeColor = Color.Gray
        TextBox2.Text = Template_Text
        TextBox2.ForeColor = Color.Gray

    End Sub

    ' ボタンクリック
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        ' Collects every POINT's code 10 and 20 values into sx and sy. It then writes an NC
        ' program of four tool blocks, each listing the first point in full and each later point
        ' as its step from the one before.
        Dim sfil As String
        Dim tfil As String
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim cod As Integer = 0
        Dim txt_num As Double
        ' Indices run 0 through 100; data_mx is the next free slot and equals the point count once
        ' the loop ends.
        Dim sx(100) As Double
        Dim sy(100) As Double
        Dim data_mx As Integer = 0
        sfil = TextBox1.Text

        If sfil.Length <= 0 Then
            MessageBox.Show("ファイルを指定して下さい", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The last four characters are replaced, e.g. part.dxf becomes part.NCD.
        tfil = sfil.Remove(sfil.Length - 4) + ".NCD"


        Dim sw As System.IO.StreamWriter = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            sw = New System.IO.StreamWriter(tfil, False)
            sr = New System.IO.StreamReader(sfil, System.Text.Encoding.Default)
            While sr.Peek() >= 0
                Dim str As String
                str = sr.ReadLine()

                If (str = "POINT") Then
                    cod = 1
                    j = 0
                End If

                If cod >= 1 And j = 0 Then
                    If Double.TryParse(str, txt_num) Then
                        If txt_num = 10 Then
                            j = 1
                        ElseIf txt_num = 20 Then
                            j = 2
                        ElseIf txt_num = 30 Then
                            j = 3
                        End If
                    End If
                ElseIf cod >= 1 And j >= 1 Then
                    If Double.TryParse(str, txt_num) Then
                        If j = 1 Then
                            sx(data_mx) = Math.Round(txt_num, 3)
                            j = 0
                        ElseIf j = 2 Then
                            sy(data_mx) = Math.Round(txt_num, 3)
                            j = 0
                        ElseIf j = 3 Then
                            j = 0
                            ' The slot advances only at code 30, so one POINT's X and Y share an
                            ' index; a POINT without code 30 is overwritten by the next one.
                            data_mx = data_mx + 1
                            cod = 0
                        End If
                    End If
                End If

            End While

            ' 移動座標が０出ない場合
            data_mx = data_mx - 1
            ' ==== マシニング ================
            sw.WriteLine("%")
            sw.WriteLine("O1")
            sw.WriteLine("M98P950")
            sw.WriteLine("T01M06")
            sw.WriteLine("S1000G17H01M98P900")
            sw.WriteLine("M08")
            sw.WriteLine("G91")
            ' The cycle line carries the first point as stored. For points (10,5), (15,5), (15,12)
            ' it holds X10.000Y5.000, and the loop below adds X5.000Y0.000 and X0.000Y7.000.
            sw.WriteLine("G98G81X" + sx(0).ToString("#.##0") + "Y" + sy(0).ToString("#.##0") + "Z-4.0R-98.0F40")
            ' After the decrement data_mx is the last index, so i walks each adjacent pair: with
            ' three points i is 0 and 1. With one point the loop is skipped, and with none,
            ' data_mx is -1 and the cycle line prints .000 from the unset slot 0.
            For i = 0 To data_mx - 1
                ' Format #0.##0 keeps a leading zero, so a zero step prints 0.000 and a negative
                ' one prints -2.500, unlike the #.##0 used for the first point.
                sw.WriteLine("X" + (sx(i + 1) - sx(i)).ToString("#0.##0") + "Y" + (sy(i + 1) - sy(i)).ToString("#0.##0"))
            Next
            sw.WriteLine("G80")
            sw.WriteLine("M09")
            sw.WriteLine("M05")
            sw.WriteLine("M98P950")
            sw.WriteLine("")
            sw.WriteLine("T02M06")
            sw.WriteLine("S1600G17H02M98P900")
            sw.WriteLine("M08")
            sw.WriteLine("G91")
            ' The second block repeats the same point list; only its header lines and cycle line
            ' parameters differ from the first.
            sw.WriteLine("G98G83X" + sx(0).ToString("#.##0") + "Y" + sy(0).ToString("#.##0") + "Z-22.0R-98.0Q0.1F40")
            For i = 0 To data_mx - 1
                sw.WriteLine("X" + (sx(i + 1) - sx(i)).ToString("#0.##0") + "Y" + (sy(i + 1) - sy(i)).ToString("#0.##0"))
            Next
            sw.WriteLine("G80")
            sw.WriteLine("M09")
            sw.WriteLine("M05")
            sw.WriteLine("M98P950")
            sw.WriteLine("")
            sw.WriteLine("T03M06")
            sw.WriteLine("S600G17H03M98P900")
            sw.WriteLine("M08")
            sw.WriteLine("G91")
            sw.WriteLine("G98G82X" + sx(0).ToString("#.##0") + "Y" + sy(0).ToString("#.##0") + "Z-5.0R-98.0P10000F40")
            ' Like the other blocks, this one walks the same sx and sy list, so every block lists
            ' the same points in the same order.
            For i = 0 To data_mx - 1
                sw.WriteLine("X" + (sx(i + 1) - sx(i)).ToString("#0.##0") + "Y" + (sy(i + 1) - sy(i)).ToString("#0.##0"))
            Next
            sw.WriteLine("G80")
            sw.WriteLine("M09")
            sw.WriteLine("M05")
            sw.WriteLine("M98P950")
            sw.WriteLine("")
            sw.WriteLine("T04M06")
            sw.WriteLine("M00")
            sw.WriteLine("S400G17H04M98P900")
            sw.WriteLine("G91")
            sw.WriteLine("M135S400")
            sw.WriteLine("G98G84X" + sx(0).ToString("#.##0") + "Y" + sy(0).ToString("#.##0") + "Z-7.0R-98.0F400")
            For i = 0 To data_mx - 1
                sw.WriteLine("X" + (sx(i + 1) - sx(i)).ToString("#0.##0") + "Y" + (sy(i + 1) - sy(i)).ToString("#0.##0"))
            Next
            sw.WriteLine("G80")
            sw.WriteLine("M319")
            sw.WriteLine("M98P950")
            sw.WriteLine("M30")
            sw.WriteLine("%")

            sr.Close()
            sw.Close()

        Catch ex As Exception
            sr?.Close()
            sw?.Close()
            MessageBox.Show("データに問題があります。", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Lists each POINT's code 10 and 20 values with two decimals, both in a text file beside the
    ''' source and in ListBox1, and then opens the file in Notepad.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' ファイルから座標を抽出する =============
        Dim sfil As String
        Dim tfil As String
        Dim j As Integer = 0
        Dim cod As Integer = 0
        Dim txt_num As Double
        Dim sx As Double = 0
        Dim sy As Double = 0

        sfil = TextBox1.Text

        If sfil.Length <= 0 Then
            MessageBox.Show("ファイルを指定して下さい", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' Checking for the file first gives a specific message instead of the general conversion
        ' error.
        If Not System.IO.File.Exists(sfil) Then
            MessageBox.Show("dxfファイルが見つかりません ", "dxfファイル確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' CntPos.txt replaces the last four characters, dot included, so part.dxf becomes
        ' partCntPos.txt.
        tfil = sfil.Remove(sfil.Length - 4) + "CntPos.txt"


        Dim sw As System.IO.StreamWriter = Nothing
        Dim sr As System.IO.StreamReader = Nothing

        Try
            sw = New System.IO.StreamWriter(tfil, False)
            sr = New System.IO.StreamReader(sfil, System.Text.Encoding.Default)
            ' The list is cleared only after both streams open, so a failed open leaves the
            ' previous results on screen.
            ListBox1.Items.Clear()

            While sr.Peek() >= 0
                Dim str As String
                str = sr.ReadLine()

                If (str = "POINT") Then
                    cod = 1
                    j = 0
                End If

                If cod >= 1 And j = 0 Then

                    If Double.TryParse(str, txt_num) Then
                        If txt_num = 10 Then
                            j = 1
                        ElseIf txt_num = 20 Then
                            j = 2
                        ElseIf txt_num = 30 Then
                            j = 3
                        End If
                    End If
                ElseIf cod >= 1 And j >= 1 Then
                    If Double.TryParse(str, txt_num) Then
                        If j = 1 Then
                            sx = Math.Round(txt_num, 3)
                            j = 0
                        ElseIf j = 2 Then
                            sy = Math.Round(txt_num, 3)
                            j = 0
                        ElseIf j = 3 Then
                            j = 0
                            ' Format #.#0 shows two decimals without a leading zero, so 12.346
                            ' prints 12.35 and 0.5 prints .50; the file and the list receive the
                            ' same text.
                            sw.WriteLine("X：" + sx.ToString("#.#0") + "　Y：" + sy.ToString("#.#0"))
                            ListBox1.Items.Add("X：" + sx.ToString("#.#0") + "　Y：" + sy.ToString("#.#0"))
                            sx = 0
                            sy = 0
                            cod = 0
                        End If
                    End If
                End If

            End While

            sr.Close()
            sw.Close()
            ' This opens the file in Notepad, as Button6 opens its output.
            File_Open_as_NotePad(tfil)
        Catch ex As Exception
            sr?.Close()
            sw?.Close()
            MessageBox.Show("データに問題があります。", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a template with POINT coordinates. Every X, Y and Z value found is stored under its
    ''' own counter. Each template line is then copied to a new file with {X,n}, {Y,n} and {Z,n}
    ''' replaced by the n-th stored value, and the result is opened in Notepad.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click

        Dim sfil As String
        Dim stmp As String
        Dim tfil As String

        Dim i As Integer = 0
        Dim j As Integer = 0

        Dim cod As Integer = 0
        Dim txt_num As Double

        Dim KoX(100) As Double
        Dim KoY(100) As Double
        Dim KoZ(100) As Double
        For i = 0 To 99
            KoX(i) = 0
            KoY(i) = 0
            KoZ(i) = 0
        Next

        ' m, n and k count stored X, Y and Z values separately, so a POINT that lacks one code
        ' shifts that axis's later values into lower slots than the other axes.
        Dim m As Integer
        Dim n As Integer
        Dim k As Integer

        m = 0
        n = 0
        k = 0

        sfil = TextBox1.Text
        stmp = TextBox2.Text

        If sfil.Length <= 0 Then
            MessageBox.Show("ファイルを指定して下さい", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        If Not System.IO.File.Exists(sfil) Then
            MessageBox.Show("dxfファイルが見つかりません", "dxfファイル確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        If Not System.IO.File.Exists(stmp) Then
            MessageBox.Show("テンプレートファイルが見つかりません", "テンプレートファイル確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim directoryName As String = IO.Path.GetDirectoryName(sfil)
        Dim ext As String = Path.GetExtension(stmp)
        Dim name As String = Path.GetFileNameWithoutExtension(sfil)
        Dim newFileCount As Integer = 1

        ' The output takes the source's folder and name with the template's extension. An existing
        ' file is kept by trying name-1, name-2 and so on, e.g. part.nc, then part-1.nc.
        tfil = Path.Combine(directoryName, name + ext)
        While System.IO.File.Exists(tfil)
            tfil = Path.Combine(directoryName, String.Format("{0}-{1}{2}", name, newFileCount, ext))
            newFileCount += 1
        End While

        Dim sw As System.IO.StreamWriter = Nothing
        Dim sr As System.IO.StreamReader = Nothing
        Dim tr As System.IO.StreamReader = Nothing

        Try
            ' All three streams open before parsing starts, so an unreadable template fails before
            ' any coordinate is read.
            sw = New System.IO.StreamWriter(tfil, False)
            sr = New System.IO.StreamReader(sfil, System.Text.Encoding.Default)
            tr = New System.IO.StreamReader(stmp, System.Text.Encoding.Default)
            While sr.Peek() >= 0
                Dim str As String
                str = sr.ReadLine()
                If (str = "POINT") Then
                    cod = 1
                    j = 0
                End If
                If cod >= 1 And j = 0 Then
                    If Double.TryParse(str, txt_num) Then
                        If txt_num = 10 Then
                            j = 1
                        ElseIf txt_num = 20 Then
                            j = 2
                        ElseIf txt_num = 30 Then
                            j = 3
                        End If
                    End If
                ElseIf cod >= 1 And j >= 1 Then
                    If Double.TryParse(str, txt_num) Then
                        If j = 1 Then
                            KoX(m) = Math.Round(txt_num, 3)
                            m += 1
                            j = 0
                        ElseIf j = 2 Then
                            KoY(n) = Math.Round(txt_num, 3)
                            n += 1
                            j = 0
                        ElseIf j = 3 Then
                            ' Only the Z value clears cod, which ends the POINT.
                            KoZ(k) = Math.Round(txt_num, 3)
                            k += 1
                            j = 0
                            cod = 0
                        End If
                    End If
                End If

            End While

            If System.IO.File.Exists(stmp) Then

            Else
                Console.WriteLine("指定されたファイルが見つかりません: " + stmp)
                Exit Sub
            End If

            ' The template is read after all coordinates are collected, so a placeholder may refer
            ' to any point in the file.
            While tr.Peek() >= 0

                Dim sLine As String = tr.ReadLine()
                Dim convertedLine As String = ""
                Dim index As Integer

                ' 各セクションを処理する
                Dim parts As String() = sLine.Split("{"c, "}"c)
                ' Splitting on both braces drops them and leaves placeholders as separate parts.
                ' For example "G00{X,2}{Y,2}" becomes "G00", "X,2", "", "Y,2", "", which turns
                ' into "G00" followed by KoX(1) and KoY(1).
                If parts.Length > 1 Then
                    ' Each part containing a comma is a placeholder; parts without one, including
                    ' text outside braces and the empty pieces between braces, are copied as they
                    ' are.
                    For Each part As String In parts
                        Console.WriteLine(part)
                        Dim components As String() = part.Split(","c)
                        If components.Length > 1 Then
                            If (components(0) = "X" Or components(0) = "x") Then
                                ' The index is one-based, so {X,1} reads KoX(0). Because of CDbl,
                                ' CStr and Integer.Parse, a whole number like 2 works, while 2.5
                                ' becomes 1.5, fails Integer.Parse and ends in the Catch.
                                index = Integer.Parse(CStr(CDbl(components(1)) - 1))
                                ' Values are written with plain ToString, so 12.5 prints 12.5
                                ' without padded decimals.
                                convertedLine += KoX(index).ToString()
                            ElseIf (components(0) = "Y" Or components(0) = "y") Then
                                index = Integer.Parse(CStr(CDbl(components(1)) - 1))
                                convertedLine += KoY(index).ToString()
                            ElseIf (components(0) = "Z" Or components(0) = "z") Then
                                index = Integer.Parse(CStr(CDbl(components(1)) - 1))
                                convertedLine += KoZ(index).ToString()
                            Else
                                ' An unknown letter keeps only its first component, so {F,100}
                                ' becomes F; the same applies to unbraced text containing a comma,
                                ' where A,B keeps only A.
                                convertedLine += components(0)
                            End If
                        Else
                            convertedLine += components(0)
                        End If
                    Next
                    sw.WriteLine(convertedLine)
                Else
                    ' 通常の行はそのまま出力ファイルに書き込む
                    sw.WriteLine(sLine)
                End If

            End While

            ' The file is opened only on success; the Catch reports the error but opens nothing.
            sr.Close()
            sw.Close()
            tr.Close()
            File_Open_as_NotePad(tfil)

        Catch ex As Exception
            sr?.Close()
            sw?.Close()
            tr?.Close()
            MessageBox.Show("データに問題があります。", "変換エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Clears a box on focus only while it still shows its own placeholder, and switches it to
    ''' black so typed text is not gray.
    ''' </summary>
    Private Sub TextBox1_GotFocus(sender As Object, e As EventArgs) Handles TextBox1.GotFocus, TextBox2.GotFocus
        ' テキストボックスがフォーカスを受け取るイベント

        ' メッセージが表示されている場合にクリア
        If sender.Equals(TextBox1) Then
            If TextBox1.Text = dxf_Text Then
                TextBox1.Text = ""
                TextBox1.ForeColor = Color.Black
            End If
        ElseIf sender.Equals(TextBox2) Then
            If TextBox2.Text = Template_Text Then
                TextBox2.Text = ""
                TextBox2.ForeColor = Color.Black
            End If
        End If

    End Sub

    ''' <summary>
    ''' Restores the gray placeholder when the box is left empty or holding only whitespace.
    ''' </summary>
    Private Sub TextBox1_LostFocus(sender As Object, e As EventArgs) Handles TextBox1.LostFocus, TextBox2.LostFocus

        ' テキストボックスが空の場合にメッセージを再設定
        If sender.Equals(TextBox1) Then
            If String.IsNullOrWhiteSpace(TextBox1.Text) Then
                TextBox1.Text = dxf_Text
                TextBox1.ForeColor = Color.Gray
            End If
        ElseIf sender.Equals(TextBox2) Then
            If String.IsNullOrWhiteSpace(TextBox2.Text) Then
                TextBox2.Text = Template_Text
                TextBox2.ForeColor = Color.Gray
            End If
        End If

    End Sub

    ' 開くボタンをクリック ============================================================
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click, Button8.Click

        ' Button7 opens the path in TextBox1 and Button8 the path in TextBox2; a box still showing
        ' its placeholder fails the existence check in File_Open_as_NotePad and shows that
        ' message.
        Dim rfile As String = ""

        If sender.Equals(Button7) Then
            rfile = TextBox1.Text
        ElseIf sender.Equals(Button8) Then
            rfile = TextBox2.Text
        End If

        File_Open_as_NotePad(rfile)
    End Sub

    ''' <summary>
    ''' A missing file shows a message box, while a failure to start Notepad is only written to the
    ''' console.
    ''' </summary>
    Private Sub File_Open_as_NotePad(ByVal rfilePath As String)

        ' 開くアプリケーションのパスを指定
        Dim applicationPath As String = "notepad.exe"
        If System.IO.File.Exists(rfilePath) = False Then
            MessageBox.Show("ファイルが見つかりません", "ファイル確認", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Try
            ' アプリケーションを起動
            Dim processStartInfo As New ProcessStartInfo With {
                .FileName = applicationPath,
                .Arguments = rfilePath,
                .UseShellExecute = False
            }
            ' With UseShellExecute False, notepad.exe is started directly and the path is its
            ' entire argument string.
            Process.Start(processStartInfo)
            Console.WriteLine("アプリケーションを起動しました。")
        Catch ex As Exception
            Console.WriteLine("エラーが発生しました: " & ex.Message)
        End Try

    End Sub

End Class
