' Loads a comma-separated log of time-stamped signals, computes per-signal statistics and plots
' each signal as a line on Chart1. Each signal's gain, offset and visibility are edited through
' the form's controls. load_data parses the file into the shared fields header_items, line_items,
' trigger and offset_time, and fills setting_items and signal_stat. draw_line_series rebuilds
' every series from those fields, so it runs after a load and again after each settings change.
' The combo box picks which signal the gain, offset and visibility controls edit, and text boxes
' bound the trackbar ranges.
Imports System.Windows

Imports System.Windows.Forms.DataVisualization.Charting

Public Class Form1
    ''' <summary>
    ''' Per-signal statistics filled by load_data; average is sum divided by the number of rows
    ''' whose field count matches the header.
    ''' </summary>
    Public Structure signal_data
        Dim name As String
        Dim min As Double
        Dim average As Double
        Dim max As Double
        Dim sum As Double
    End Structure
    ''' <summary>
    ''' Display transform of one signal: each sample is plotted as raw * gain + offset, and only
    ''' while visible is set.
    ''' </summary>
    Public Structure signal_setting
        Dim name As String
        Dim gain As Double
        Dim offset As Integer
        Dim visible As Boolean
    End Structure

    ''' <summary>
    ''' Header fields split on commas; index 0 is the time column, indexes 1 to header_count are
    ''' signal names, and one more field follows them.
    ''' </summary>
    Dim header_items() As String
    ''' <summary>
    ''' Number of signal columns, the header field count minus two; for example "time,a,b," gives
    ''' four fields and a count of 2.
    ''' </summary>
    Dim header_count As Integer
    ''' <summary>
    ''' Data rows after the header, split on carriage returns only.
    ''' </summary>
    Dim line_items() As String
    Dim data_loaded As Boolean = False
    ''' <summary>
    ''' Smallest time among valid rows, subtracted from every x value so the plot starts near zero;
    ''' it is an Integer, so the time is rounded.
    ''' </summary>
    Dim offset_time As Integer
    ''' <summary>
    ''' Value from the optional first line, 0 when absent; any nonzero value adds the Trigger
    ''' series.
    ''' </summary>
    Dim trigger As Integer

    ''' <summary>
    ''' Both arrays are sized to the signal count of each loaded file. Slot i - 1 belongs to header
    ''' column i.
    ''' </summary>
    Dim setting_items(10) As signal_setting
    Dim signal_stat(10) As signal_data
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = OpenFileDialog1.FileName
            ' load_data draws before it resets setting_items, so this call redraws with the
            ' defaults of gain 1, offset 0 and visible.
            load_data(TextBox1.Text)
            draw_line_series()
        End If
    End Sub
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim mycommands() As String = Environment.GetCommandLineArgs()

        ' Element 0 of the argument array is the program path, so a file path given as the first
        ' argument is loaded at startup.
        If mycommands.Length > 1 Then
            TextBox1.Text = mycommands(1)
            load_data(TextBox1.Text)
            draw_line_series()
        End If

    End Sub
    Private Sub Form1_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub load_data(ByVal filename As String)
        Dim file_content As String
        Dim i As Integer
        Dim valid_rows As Integer
        ' A missing file leaves all previous data and settings as they were.
        If System.IO.File.Exists(filename) Then
            Using stream_reader As New IO.StreamReader(filename)


                file_content = stream_reader.ReadLine()


                ' An optional first line of the form "trigger=N" supplies the trigger; without it there
                ' is none. The header then follows on the next line.
                If file_content.Contains("trigger=") Then
                    file_content = file_content.Replace("trigger=", "")
                    trigger = CInt(file_content)
                    file_content = stream_reader.ReadLine()
                Else
                    trigger = 0
                End If

                header_items = file_content.Split(",")
                ' The last header field is dropped along with the time column and is never treated
                ' as a signal.
                header_count = header_items.Length - 2
                ' Preserve keeps existing slots, so they still hold the previous file's values
                ' until the loop below overwrites them.
                ReDim Preserve setting_items(header_count - 1)
                ReDim Preserve signal_stat(header_count - 1)
                ' Only ever sets the flag; a later file with no signal columns leaves it as it
                ' was.
                If header_count > 0 Then data_loaded = True
                file_content = stream_reader.ReadToEnd
                stream_reader.Close()
            End Using
            ' Splitting on CR alone leaves the line feed at the start of later rows, and a
            ' trailing newline yields a final short row that the field-count checks below skip.
            line_items = file_content.Split(ControlChars.Cr)

            ' Draws with setting_items as they stand before the reset below; both callers draw
            ' again afterwards.
            draw_line_series()

            ComboBox1.Items.Clear()
            For i = 1 To header_count
                ComboBox1.Items.Add(header_items(i))

                setting_items(i - 1).name = header_items(i)
                setting_items(i - 1).gain = 1.0
                setting_items(i - 1).offset = 0
                setting_items(i - 1).visible = True

                signal_stat(i - 1).name = header_items(i)


            Next
            ComboBox1.Text = header_items(1)


            ' Min and max are seeded from the first data row rather than from 0, so a signal that
            ' never crosses zero keeps its true extremes.
            For i = 1 To header_count
                signal_stat(i - 1).min = line_items(0).Split(",")(i)
                signal_stat(i - 1).max = line_items(0).Split(",")(i)
                signal_stat(i - 1).sum = 0.0
            Next

            For i = 0 To line_items.Length - 1
                Dim s() As String
                s = line_items(i).Split(",")
                ' Only rows with exactly header_count + 2 fields, the same shape as the header,
                ' count toward the statistics.
                If (s.Length - 2) = header_count Then valid_rows += 1

                For j As Integer = 1 To header_count
                    If (s.Length - 2) = header_count Then

                        If (signal_stat(j - 1).min > CDbl(s(j))) Then
                            signal_stat(j - 1).min = CDbl(s(j))
                        End If
                        If (signal_stat(j - 1).max < CDbl(s(j))) Then
                            signal_stat(j - 1).max = CDbl(s(j))
                        End If
                        signal_stat(j - 1).sum = signal_stat(j - 1).sum + CDbl(s(j))

                    End If
                Next


            Next

            For j As Integer = 1 To header_count
                ' With no valid row, valid_rows is 0 and sum is 0, so the Double division gives
                ' NaN for each average.
                signal_stat(j - 1).average = signal_stat(j - 1).sum / valid_rows
            Next

            ' Seeds from the first row, then keeps the smallest time of any valid row; for example
            ' times 1005, 1010, 1015 give 1005, so those rows plot at x 0, 5 and 10.
            offset_time = line_items(0).Split(",")(0)
            For i = 0 To line_items.Length - 1
                Dim s() As String
                s = line_items(i).Split(",")


                If (s.Length - 2) = header_count Then
                    If offset_time > CDbl(s(0)) Then
                        offset_time = s(0)
                    End If
                End If

            Next

        End If
    End Sub

    Private Sub draw_line_series()
        ' Nothing is drawn until a file with at least one signal column has loaded.
        If data_loaded = True Then
            Chart1.Series.Clear()
            ' Series are added in column order, so series index i - 1 matches header column i;
            ' Chart1_MouseMove depends on that order.
            For i As Integer = 1 To header_count
                Chart1.Series.Add(header_items(i))
                Chart1.Series(header_items(i)).ChartType = DataVisualization.Charting.SeriesChartType.Line
                Chart1.Series(header_items(i)).YValueType = DataVisualization.Charting.ChartValueType.Double
                Chart1.Series(header_items(i)).XValueType = DataVisualization.Charting.ChartValueType.Double
                Chart1.Series(header_items(i)).BorderWidth = 2

            Next

            If trigger <> 0 Then
                Chart1.Series.Add("Trigger")
                Chart1.Series("Trigger").ChartType = DataVisualization.Charting.SeriesChartType.Line
                Chart1.Series("Trigger").YValueType = DataVisualization.Charting.ChartValueType.Double
                Chart1.Series("Trigger").XValueType = DataVisualization.Charting.ChartValueType.Double
                Chart1.Series("Trigger").BorderWidth = 2

            End If

            ' Both start at 0, so the trigger line always spans 0 as well as the plotted extremes
            ' of the visible signals.
            Dim min_val As Double
            Dim max_val As Double
            For i As Integer = 0 To line_items.Length - 1
                Dim s() As String
                s = line_items(i).Split(",")
                For j As Integer = 1 To header_count
                    ' Hidden signals keep their series but get no points.
                    If setting_items(j - 1).visible Then
                        If (s.Length - 2) = header_count Then
                            ' For example raw 100 with gain 1.5 and offset -20 plots at 130.
                            Dim val As Double = CDbl(s(j)) * setting_items(j - 1).gain + setting_items(j - 1).offset
                            If min_val > val Then min_val = val
                            If max_val < val Then max_val = val
                            Chart1.Series(header_items(j)).Points.AddXY(CDbl(s(0)) - offset_time, val)
                        End If
                    End If
                Next
            Next
            If trigger <> 0 Then
                ' The division is floating point and the result is rounded on assignment; trigger
                ' 9 with 2 signals gives 4, and trigger 10 with 4 signals gives 2.25, stored as 2.
                ' This x position is not shifted by offset_time.
                Dim trigger_col As Integer = (trigger - 1) / (header_count)
                Chart1.Series("Trigger").Points.AddXY(trigger_col, min_val)
                Chart1.Series("Trigger").Points.AddXY(trigger_col, max_val)

            End If

            ' Reapplies the cursor and zoom setup after every redraw.
            ZoomToggle(True)
        End If


    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Copies the chosen signal's settings into the controls; gain times 100 and the offset
        ' must lie within the trackbar ranges, and setting a trackbar raises its ValueChanged
        ' handler, which writes the value back and redraws.
        If ComboBox1.Items.Count <> 0 Then
            For i As Integer = 1 To header_count
                If setting_items(i - 1).name = ComboBox1.Text Then
                    gain_track.Value = (setting_items(i - 1).gain) * 100.0

                    offset_track.Value = setting_items(i - 1).offset
                    TextBox7.Text = setting_items(i - 1).offset

                    TextBox2.Text = setting_items(i - 1).gain
                    CheckBox1.Checked = setting_items(i - 1).visible
                End If
            Next
        End If
    End Sub

    Private Sub Chart1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Chart1.MouseMove
        ' Every step is inside the Try, and the empty Catch discards any exception, so mouse
        ' movement raises no error.
        Try

            Dim c As DataVisualization.Charting.Chart = DirectCast(sender, DataVisualization.Charting.Chart)
            Dim hit_result As DataVisualization.Charting.HitTestResult = c.HitTest(e.X, e.Y)
            ' The x axis value under the cursor, rounded to a whole number, is shown whatever
            ' element the mouse is over.
            Dim x_value As Integer = Convert.ToInt32(Chart1.ChartAreas(0).AxisX.PixelPositionToValue(e.X))

            TextBox8.Text = x_value

            ' PointIndex comes from whichever series was hit, but it is used to read the selected
            ' signal's series at the same index.
            If hit_result.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint And hit_result.PointIndex <> -1 Then
                For i As Integer = 1 To header_count
                    If ComboBox1.Text = header_items(i) Then


                        ' A hidden or shorter series has fewer points, so the index is checked
                        ' before it is read.
                        If c.Series(i - 1).Points.Count > hit_result.PointIndex Then

                            Dim plotted_value As Double = c.Series(i - 1).Points.Item(hit_result.PointIndex).YValues(0)
                            ' Undoes the display transform; for example plotted 30 with offset 10
                            ' and gain 2 gives raw 10.
                            Dim raw_value As Double = (plotted_value - setting_items(i - 1).offset) / setting_items(i - 1).gain

                            Chart1.Series(header_items(i)).ToolTip = header_items(i) & "(" & x_value & "," & raw_value & ")"

                            TextBox9.Text = raw_value
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        ' Non-numeric text has no effect; numeric text outside the bounds in TextBox3 and TextBox4
        ' resets to 1 without touching the trackbar or the setting.
        If IsNumeric(TextBox2.Text) Then

            Dim gain As Double = TextBox2.Text
            If gain <= TextBox4.Text And gain >= TextBox3.Text Then
                ' The trackbar works in hundredths, so 1.25 becomes 125; its ValueChanged handler
                ' then stores the gain and redraws.
                gain_track.Value = (TextBox2.Text) * 100.0
            Else
                TextBox2.Text = 1
            End If
        End If

    End Sub
    Private Sub gain_track_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles gain_track.ValueChanged
        ' For example 150 shows as 1.5, and the gain is parsed back from that text into the
        ' selected signal's slot only.
        TextBox2.Text = gain_track.Value / 100.0
        For i As Integer = 1 To header_count
            If setting_items(i - 1).name = ComboBox1.Text Then
                setting_items(i - 1).gain = TextBox2.Text
            End If
        Next
        draw_line_series()

    End Sub
    Private Sub offset_track_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles offset_track.ValueChanged

        ' The whole-number trackbar value becomes the selected signal's offset before the redraw.
        TextBox7.Text = offset_track.Value
        For i As Integer = 1 To header_count
            If setting_items(i - 1).name = ComboBox1.Text Then
                setting_items(i - 1).offset = TextBox7.Text
            End If
        Next
        draw_line_series()

    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            ' Enter applies the value at once by running the Validated handler directly, with no
            ' sender.
            TextBox2_Validated(Nothing, e)
        End If
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        If IsNumeric(TextBox3.Text) Then
            Dim minim As Double = TextBox3.Text
            ' The gain minimum must be positive and below the maximum in TextBox4; otherwise the
            ' box resets to 0.5 and the trackbar range stays.
            If minim > 0 And minim < TextBox4.Text Then
                ' A current gain below the new minimum is raised to it first; for example minimum
                ' 0.8 moves a trackbar at 50 to 80.
                If gain_track.Value < (minim * 100.0) Then
                    gain_track.Value = (minim * 100)
                    TextBox2.Text = minim
                End If
                gain_track.Minimum = (minim * 100)
            Else
                TextBox3.Text = 0.5
            End If
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            TextBox3_Validated(Nothing, e)
        End If
    End Sub

    ''' <summary>
    ''' Also runs when TextBox8 or TextBox9 is validated, which reapplies the maximum from TextBox4.
    ''' </summary>
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated, TextBox8.Validated, TextBox9.Validated
        If IsNumeric(TextBox4.Text) Then
            Dim maxim As Double = TextBox4.Text
            ' The gain maximum must be positive and above TextBox3; otherwise the box resets to 2.
            If maxim > 0 And maxim > TextBox3.Text Then
                If gain_track.Value > (maxim * 100.0) Then
                    gain_track.Value = (maxim * 100)
                    TextBox2.Text = maxim
                End If
                gain_track.Maximum = (maxim * 100)
            Else
                TextBox4.Text = 2
            End If
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress, TextBox8.KeyPress, TextBox9.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            TextBox4_Validated(Nothing, e)
        End If
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        If IsNumeric(TextBox7.Text) Then
            Dim offset As Double = TextBox7.Text
            ' The typed offset must lie between TextBox6 and TextBox5; otherwise the box resets to
            ' 0 and the stored offset stays.
            If offset <= TextBox5.Text And offset >= TextBox6.Text Then
                ' Setting the trackbar raises its ValueChanged handler, which stores the offset
                ' and redraws.
                offset_track.Value = offset
            Else
                TextBox7.Text = 0
            End If
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            TextBox7_Validated(Nothing, e)
        End If
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        If IsNumeric(TextBox6.Text) Then
            Dim minim As Double = TextBox6.Text
            ' The offset lower bound must exceed -65535 and stay below TextBox5; otherwise the box
            ' resets to -2048.
            If minim > -65535 And minim < TextBox5.Text Then
                If offset_track.Value < minim Then
                    offset_track.Value = minim
                    TextBox7.Text = minim
                End If
                offset_track.Minimum = minim
            Else
                TextBox6.Text = -2048
            End If
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            TextBox6_Validated(Nothing, e)
        End If
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        If IsNumeric(TextBox5.Text) Then
            Dim maxim As Double = TextBox5.Text
            ' The offset upper bound must be under 65535 and above TextBox6; otherwise the box
            ' resets to 2048.
            If maxim < 65535 And maxim > TextBox6.Text Then
                If offset_track.Value > maxim Then
                    offset_track.Value = maxim
                    TextBox7.Text = maxim
                End If
                offset_track.Maximum = maxim
            Else
                TextBox5.Text = 2048
            End If
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        If e.KeyChar = ControlChars.Cr Then
            TextBox5_Validated(Nothing, e)
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        For i As Integer = 1 To header_count
            If signal_stat(i - 1).name = ComboBox1.Text Then

                ' Offset is the negated minimum, so with gain 1 the lowest sample plots at 0; for
                ' example a minimum of -312 gives offset 312.
                setting_items(i - 1).offset = (signal_stat(i - 1).min * -1)
                ' Widens the text bounds and the trackbar range when the new offset falls outside
                ' them, so the trackbar can hold it.
                If TextBox6.Text > setting_items(i - 1).offset Then
                    TextBox6.Text = setting_items(i - 1).offset
                    offset_track.Minimum = setting_items(i - 1).offset
                End If
                If TextBox5.Text < setting_items(i - 1).offset Then
                    TextBox5.Text = setting_items(i - 1).offset
                    offset_track.Maximum = setting_items(i - 1).offset
                End If
                ' Only the text box is updated; offset_track keeps its value and its handler does
                ' not run, and the redraw below uses the stored offset.
                TextBox7.Text = setting_items(i - 1).offset
            End If
        Next
        draw_line_series()
    End Sub

    Private Sub ZoomToggle(ByVal Enabled As Boolean)
        'We want to enable zooming and panning for the X axis ...
        Chart1.ChartAreas(0).CursorX.IsUserEnabled = Enabled
        Chart1.ChartAreas(0).CursorX.IsUserSelectionEnabled = Enabled
        ' Interval 0 lets the cursor and selection land on any value instead of snapping to whole
        ' steps.
        Chart1.ChartAreas(0).CursorX.Interval = 0
        Chart1.ChartAreas(0).AxisX.ScaleView.Zoomable = Enabled
        Chart1.ChartAreas(0).AxisX.ScrollBar.IsPositionedInside = True
        Chart1.ChartAreas(0).AxisX.ScrollBar.ButtonStyle = DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        Chart1.ChartAreas(0).AxisX.ScaleView.SmallScrollMinSize = 0

        '... and the same for the Y axis
        Chart1.ChartAreas(0).CursorY.IsUserEnabled = Enabled
        Chart1.ChartAreas(0).CursorY.IsUserSelectionEnabled = Enabled
        Chart1.ChartAreas(0).CursorY.Interval = 0
        Chart1.ChartAreas(0).AxisY.ScaleView.Zoomable = Enabled
        Chart1.ChartAreas(0).AxisY.ScrollBar.IsPositionedInside = True
        Chart1.ChartAreas(0).AxisY.ScrollBar.ButtonStyle = DataVisualization.Charting.ScrollBarButtonStyles.SmallScroll
        Chart1.ChartAreas(0).AxisY.ScaleView.SmallScrollMinSize = 0

        ' Turning zoom off also hides both cursors by moving them to NaN; this form only calls it
        ' with True.
        If Enabled = False Then
            Chart1.ChartAreas(0).CursorX.SetCursorPosition(Double.NaN)
            Chart1.ChartAreas(0).CursorY.SetCursorPosition(Double.NaN)
        End If
    End Sub
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        For i As Integer = 1 To header_count
            ' Only the selected signal's visibility changes, and the redraw removes or restores
            ' its points.
            If setting_items(i - 1).name = ComboBox1.Text Then
                setting_items(i - 1).visible = CheckBox1.Checked
            End If
        Next
        draw_line_series()
    End Sub
    Private Sub ResetZoomToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ResetZoomToolStripMenuItem.Click
        ' ZoomReset(1) steps each axis back one zoom level rather than clearing the whole zoom
        ' history.
        Chart1.ChartAreas(0).AxisX.ScaleView.ZoomReset(1)
        Chart1.ChartAreas(0).AxisY.ScaleView.ZoomReset(1)
    End Sub


    Private Sub AutoOffsetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutoOffsetToolStripMenuItem.Click
        For i As Integer = 1 To header_count
            ' Same rule as Button2 but applied to every signal, so TextBox7 ends up showing the
            ' last signal's offset.
            setting_items(i - 1).offset = (signal_stat(i - 1).min * -1)
            If TextBox6.Text > setting_items(i - 1).offset Then
                TextBox6.Text = setting_items(i - 1).offset
                offset_track.Minimum = setting_items(i - 1).offset
            End If
            If TextBox5.Text < setting_items(i - 1).offset Then
                TextBox5.Text = setting_items(i - 1).offset
                offset_track.Maximum = setting_items(i - 1).offset
            End If
            TextBox7.Text = setting_items(i - 1).offset
        Next
        draw_line_series()
    End Sub

End Class
