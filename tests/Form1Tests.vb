Imports System.Drawing
Imports System.Reflection
Imports mbuh

' Drives the real Form1: a file is loaded as the form loads it (load_data, then
' draw_line_series), and the results are read from the controls and from Chart1.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets a fresh form and its own
    ''' temporary CSV file, both released in Dispose.
    ''' </summary>
    Private ReadOnly Form As New Form1
    Private ReadOnly Csv As String = IO.Path.GetTempFileName()

    Public Sub New()
        Form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Close()
        IO.File.Delete(Csv)
    End Sub

    Private Sub Load(ParamArray lines() As String)
        ' Each line ends with CRLF, including the last, so the file ends with a line break.
        IO.File.WriteAllText(Csv, String.Join(vbCrLf, lines) & vbCrLf)
        Run("load_data", Csv)
        Run("draw_line_series")
    End Sub

    Private Sub Run(name As String, ParamArray args() As Object)
        ' A misspelt method name makes GetMethod give Nothing, so the call then fails with a
        ' NullReferenceException.
        GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, args)
    End Sub

    Private Sub Chart(name As String, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        ' Calls the protected OnMouseDown, OnMouseMove or OnMouseUp of Chart1 directly, which runs
        ' both the chart's own drag and tool tip handling and the form's mouse handlers, with a
        ' click count of 1 and no wheel delta.
        GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).
            Invoke(Form.Chart1, {New MouseEventArgs(button, 1, x, y, 0)})
    End Sub

    Private Sub Type(box As TextBox, text As String)
        box.Text = text
        ' Sets the box text and then calls the form's handler named after the box, such as
        ' TextBox2_KeyPress, with a carriage return, as if Enter had been pressed.
        Run(box.Name & "_KeyPress", box, New KeyPressEventArgs(ControlChars.Cr))
    End Sub

    Private Function Ys(series As String) As Double()
        Return Form.Chart1.Series(series).Points.Select(Function(p) p.YValues(0)).ToArray()
    End Function

    Private Function Xs(series As String) As Double()
        Return Form.Chart1.Series(series).Points.Select(Function(p) p.XValue).ToArray()
    End Function

    ' The pixel at which an axis shows a value, from the axis' own pixel-to-value mapping.
    Private Function Pixel(axis As DataVisualization.Charting.Axis, value As Double) As Integer
        ' The mapping is linear, so two samples are enough to invert it: with values 0 at pixel 0
        ' and 10 at pixel 1000, value 5 gives (5 - 0) * 1000 / 10 = 500; a Y axis works the same
        ' way, since v1 - v0 is then negative.
        Dim v0 = axis.PixelPositionToValue(0), v1 = axis.PixelPositionToValue(1000)
        Return CInt((value - v0) * 1000 / (v1 - v0))
    End Function

    ''' <summary>
    ''' Two signals a and b with times 1000 to 1002; the header and every row end in a comma, and
    ''' the plot starts X at 0.
    ''' </summary>
    Private ReadOnly TwoSignals As String() = {"t,a,b,", "1000,10,-5,", "1001,20,-3,", "1002,30,4,"}

    <Fact>
    Public Sub Start_ShowsTitledWindowWithEmptyChart()
        Assert.Equal("SIGNAL GRAPH", Form.Text)
        Assert.Empty(Form.Chart1.Series)
    End Sub

    <Fact>
    Public Sub CommandLineFile_IsPlottedAtStart()
        IO.File.WriteAllText(Csv, String.Join(vbCrLf, TwoSignals) & vbCrLf)
        Form.Hide()
        ' The built program runs as its own process under mono, with the CSV path as its only
        ' argument, so its window can only be checked through a screenshot.
        Dim program = Process.Start("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "mbuh.exe") & """ """ & Csv & """")
        Try
            ' Coloured plot lines and legend show up on the screen once the file is plotted.
            Dim coloured As Integer
            ' Polls every 500 ms for up to 30 seconds, stopping as soon as enough coloured pixels
            ' are seen.
            For attempt As Integer = 1 To 60
                Threading.Thread.Sleep(500)
                Dim screen = Windows.Forms.Screen.PrimaryScreen.Bounds
                Using shot As New Bitmap(screen.Width, screen.Height), g = Graphics.FromImage(shot)
                    g.CopyFromScreen(0, 0, 0, 0, shot.Size)
                    coloured = 0
                    For x As Integer = 0 To shot.Width - 1 Step 2
                        For y As Integer = 0 To shot.Height - 1 Step 2
                            Dim c = shot.GetPixel(x, y)
                            ' A pixel counts as coloured when its highest and lowest channels
                            ' differ by more than 120, which white, black and grey never do; only
                            ' every second pixel in each direction is sampled.
                            If Math.Max(c.R, Math.Max(c.G, c.B)) - Math.Min(c.R, Math.Min(c.G, c.B)) > 120 Then coloured += 1
                        Next
                    Next
                End Using
                If coloured > 300 Then Exit For
            Next
            Assert.True(coloured > 300, "no plot on the screen")
        Finally
            program.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub LoadFileButton_PlotsTheChosenFile()
        IO.File.WriteAllText(Csv, String.Join(vbCrLf, TwoSignals) & vbCrLf)
        Form.OpenFileDialog1.FileName = Csv
        ' Once the dialog is up, its Open button takes the file name it shows.
        Dim timer As New Timer With {.Interval = 500}
        AddHandler timer.Tick, Sub()
                                   timer.Stop()
                                   ' Picks the one open form that is not the test's form, namely
                                   ' the dialog.
                                   Application.OpenForms.Cast(Of Form).First(Function(f) f IsNot Form).AcceptButton.PerformClick()
                               End Sub
        timer.Start()
        Form.Button1.PerformClick()
        Assert.Equal(Csv, Form.TextBox1.Text)
        Assert.Equal({10.0, 20, 30}, Ys("a"))
    End Sub

    <Fact>
    Public Sub Plot_OneLinePerSignalFromTimeZero()
        Load(TwoSignals)
        Assert.Equal({"a", "b"}, Form.Chart1.Series.Select(Function(s) s.Name))
        Assert.Equal({0.0, 1, 2}, Xs("a"))
        Assert.Equal({-5.0, -3, 4}, Ys("b"))
        Assert.Equal({"a", "b"}, Form.ComboBox1.Items.Cast(Of String))
        ' Twelve signals in a single row give twelve series, the last with value 12.
        Load("t,a,b,c,d,e,f,g,h,i,j,k,l,", "0,1,2,3,4,5,6,7,8,9,10,11,12,")
        Assert.Equal(12, Form.Chart1.Series.Count)
        Assert.Equal({12.0}, Ys("l"))
    End Sub

    <Fact>
    Public Sub Trigger_VerticalLineAtRoundedColumnSpanningValuesAndZero()
        ' (10 - 1) / 2 signals = 4.5, stored as an Integer: 4.
        Load("trigger=10", "t,a,b,", "5,10,2,", "6,20,3,")
        Assert.Equal({4.0, 4}, Xs("Trigger"))
        Assert.Equal({0.0, 20}, Ys("Trigger"))
        ' The next file without a trigger line has no marker.
        Load("t,a,b,", "5,10,2,")
        Assert.DoesNotContain(Form.Chart1.Series, Function(s) s.Name = "Trigger")
    End Sub

    <Fact>
    Public Sub SelectSignal_ShowsItsSettings()
        Load(TwoSignals)
        ' Track values are the gain times 100, so 150 shows as 1.5 in TextBox2.
        Form.gain_track.Value = 150
        Form.offset_track.Value = 20
        Form.CheckBox1.Checked = False
        ' Selecting b shows its defaults of gain 1, offset 0 and visible, and selecting a again
        ' brings back the values set for it.
        Form.ComboBox1.SelectedIndex = 1
        Assert.Equal({"1", "0", "True"}, {Form.TextBox2.Text, Form.TextBox7.Text, Form.CheckBox1.Checked.ToString()})
        Form.ComboBox1.SelectedIndex = 0
        Assert.Equal({"1.5", "20", "False"}, {Form.TextBox2.Text, Form.TextBox7.Text, Form.CheckBox1.Checked.ToString()})
    End Sub

    <Fact>
    Public Sub Gain_TrackOrTypedValue_OutsideLimitsResetsBox()
        Load(TwoSignals)
        Form.gain_track.Value = 50
        ' A track value of 50 is a gain of 0.5, so a's 10, 20, 30 become 5, 10, 15.
        Assert.Equal({5.0, 10, 15}, Ys("a"))
        Type(Form.TextBox2, "1.5")
        Assert.Equal({15.0, 30, 45}, Ys("a"))
        ' b keeps its raw values, so the gain applies only to the selected signal.
        Assert.Equal({-5.0, -3, 4}, Ys("b"))
        ' A gain of 3 lies outside the limits, so the box goes back to 1 and the track keeps 150.
        Type(Form.TextBox2, "3")
        Assert.Equal("1", Form.TextBox2.Text)
        Assert.Equal(150, Form.gain_track.Value)
    End Sub

    <Fact>
    Public Sub GainLimits_SetTrackRange_InvalidFallsBack()
        ' Raising the minimum to 1.2 also pulls the track value up to 120.
        Type(Form.TextBox3, "1.2")
        Assert.Equal({120, 120}, {Form.gain_track.Minimum, Form.gain_track.Value})
        Type(Form.TextBox4, "1.5")
        Assert.Equal(150, Form.gain_track.Maximum)
        ' A minimum of 1.6 above the maximum of 1.5, and a negative maximum, are both rejected:
        ' the boxes show the fallbacks 0.5 and 2 while the track keeps 120 to 150.
        Type(Form.TextBox3, "1.6")
        Type(Form.TextBox4, "-1")
        Assert.Equal({"0.5", "2"}, {Form.TextBox3.Text, Form.TextBox4.Text})
        Assert.Equal({120, 150}, {Form.gain_track.Minimum, Form.gain_track.Maximum})
    End Sub

    <Fact>
    Public Sub Offset_TrackOrTypedValue_OutsideLimitsResetsBox()
        Load(TwoSignals)
        Form.offset_track.Value = 5
        ' An offset of 5 is added after the gain of 1, so 10 becomes 15.
        Assert.Equal({15.0, 25, 35}, Ys("a"))
        Type(Form.TextBox7, "-10")
        Assert.Equal({0.0, 10, 20}, Ys("a"))
        ' An offset of 3000 lies beyond the limits, so the box goes back to 0 and the track keeps
        ' -10.
        Type(Form.TextBox7, "3000")
        Assert.Equal("0", Form.TextBox7.Text)
        Assert.Equal(-10, Form.offset_track.Value)
    End Sub

    <Fact>
    Public Sub OffsetLimits_SetTrackRange_InvalidFallsBack()
        Form.offset_track.Value = 200
        ' Lowering the maximum to 100 also pulls the track value down from 200 to 100.
        Type(Form.TextBox5, "100")
        Assert.Equal({100, 100}, {Form.offset_track.Maximum, Form.offset_track.Value})
        Type(Form.TextBox6, "-100")
        Assert.Equal(-100, Form.offset_track.Minimum)
        ' Limits beyond the range of -2048 to 2048 fall back to those values in the boxes, while
        ' the track range stays at -100 to 100.
        Type(Form.TextBox6, "-70000")
        Type(Form.TextBox5, "70000")
        Assert.Equal({"-2048", "2048"}, {Form.TextBox6.Text, Form.TextBox5.Text})
        Assert.Equal({-100, 100}, {Form.offset_track.Minimum, Form.offset_track.Maximum})
    End Sub

    <Fact>
    Public Sub Visible_HidesSignalAndItsValuesFromTrigger()
        ' A trigger of 3 with two signals puts the marker at (3 - 1) / 2 = 1.
        Load("trigger=3", "t,a,b,", "0,-50,1,", "1,50,2,")
        Form.CheckBox1.Checked = False
        Assert.Empty(Ys("a"))
        ' With a hidden, its -50 and 50 no longer count, so the marker spans from 0 to b's largest
        ' value, 2.
        Assert.Equal({0.0, 2}, Ys("Trigger"))
        Form.CheckBox1.Checked = True
        Assert.Equal({-50.0, 50}, Ys("a"))
    End Sub

    <Fact>
    Public Sub AutoOffset_SelectedSignal_WidensMaximum()
        Load("t,a,b,", "0,1,-3000,", "1,2,-2500,")
        Form.ComboBox1.SelectedIndex = 1
        Form.Button2.PerformClick()
        ' b's lowest value, which is also its first, is -3000, so an offset of 3000 moves it to 0
        ' and 500; 3000 lies beyond the maximum of 2048, so the maximum widens to 3000.
        Assert.Equal({0.0, 500}, Ys("b"))
        Assert.Equal({1.0, 2}, Ys("a"))
        Assert.Equal({"3000", "3000"}, {Form.TextBox7.Text, Form.TextBox5.Text})
        Assert.Equal(3000, Form.offset_track.Maximum)
    End Sub

    <Fact>
    Public Sub AutoOffsetAll_EverySignal_WidensMinimum()
        Load("t,a,b,", "0,3000,-4,", "1,3500,-2,")
        Form.AutoOffsetToolStripMenuItem.PerformClick()
        ' a gets an offset of -3000 and b an offset of 4, each bringing the signal's lowest value
        ' to 0; the -3000 lies below -2048, so the minimum widens.
        Assert.Equal({0.0, 500}, Ys("a"))
        Assert.Equal({0.0, 2}, Ys("b"))
        Assert.Equal({"-3000", "4"}, {Form.TextBox6.Text, Form.TextBox7.Text})
        Assert.Equal(-3000, Form.offset_track.Minimum)
    End Sub

    <Fact>
    Public Sub Zoom_DragZoomsBothAxes_UndoGoesBack()
        Load(TwoSignals)
        Dim area = Form.Chart1.ChartAreas(0)
        ' Records which values sit under the drag's corner pixels before zooming, so the same
        ' values can be checked after the zoom and after the reset.
        Dim x = area.AxisX.PixelPositionToValue(200), y = area.AxisY.PixelPositionToValue(100)
        Dim x2 = area.AxisX.PixelPositionToValue(400), y2 = area.AxisY.PixelPositionToValue(300)
        Chart("OnMouseDown", 200, 100)
        Chart("OnMouseMove", 400, 300)
        Chart("OnMouseUp", 400, 300)
        ' The selected ranges now fill the plot, far wider than the 200 pixels dragged across.
        Assert.True(Pixel(area.AxisX, x2) - Pixel(area.AxisX, x) > 400)
        Assert.True(Pixel(area.AxisY, y2) - Pixel(area.AxisY, y) > 250)
        ' Resetting the zoom brings back the exact mapping from before the drag, so the same
        ' pixels give the same values.
        Form.ResetZoomToolStripMenuItem.PerformClick()
        Assert.Equal(x, area.AxisX.PixelPositionToValue(200))
        Assert.Equal(y, area.AxisY.PixelPositionToValue(100))
    End Sub

    <Fact>
    Public Sub Hover_ShowsXAndRawValueOfSelectedSignal()
        Load(TwoSignals)
        Form.gain_track.Value = 150
        Form.offset_track.Value = 20
        Dim area = Form.Chart1.ChartAreas(0)
        ' a's second point: X 1, raw 20, plotted at 20 * 1.5 + 20 = 50.
        Chart("OnMouseMove", Pixel(area.AxisX, 1), Pixel(area.AxisY, 50), MouseButtons.None)
        Assert.Equal({"1", "20"}, {Form.TextBox8.Text, Form.TextBox9.Text})
        Assert.Equal("a(1,20)", Form.Chart1.Series("a").ToolTip)
    End Sub

    <Fact>
    Public Sub Rows_WhoseFieldCountDiffersFromHeader_AreSkipped()
        ' The rows with two fields and with four fields do not match the header's three, so they
        ' are skipped: X still counts from 1000, which gives 0 and 2, and auto offset then uses
        ' only the values 10 and 30.
        Load("t,a,b,", "1000,10,-5,", "990,-99,", "1001,20,-3,7,", "1002,30,4,")
        Assert.Equal({0.0, 2}, Xs("a"))
        Assert.Equal({10.0, 30}, Ys("a"))
        Form.Button2.PerformClick()
        Assert.Equal({0.0, 20}, Ys("a"))
    End Sub

    <Fact>
    Public Sub MissingFile_ChangesNothing()
        Load(TwoSignals)
        ' Loading a file that does not exist leaves the plotted data and the signal list as they
        ' were.
        Run("load_data", Csv & ".missing")
        Run("draw_line_series")
        Assert.Equal({10.0, 20, 30}, Ys("a"))
        Assert.Equal(2, Form.ComboBox1.Items.Count)
    End Sub
End Class
