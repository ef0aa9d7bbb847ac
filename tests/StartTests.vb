' The start: Sub Main on the host stand-in, the sorting of the selection, and the options dialog
' filled from it.
Public Class StartTests

    ''' <summary>
    ''' Each show step makes the program print one "name=value" line, in the order the steps are
    ''' given, so the expected array below must follow the same order.
    ''' </summary>
    <Fact>
    Public Sub Start_FillsTheDialogFromTheSampleModel()
        ' The last step, click:CancelBtn, dismisses the dialog so the child process can exit
        ' within Program's two-minute wait.
        Dim shown = Program(Sample(), "show:XPosSta0.Text", "show:StationSpacing.Text", "show:XPosSta0.Visible",
                            "show:cbXSta0.Visible", "show:YCL.Text", "show:ZBL.Text", "show:_UnitsOpt_0.Checked",
                            "show:_OffsetsToOpt_0.Checked", "show:IncX.Checked", "show:_OutputOpt_0.Checked",
                            "show:CurveList.Items.Count", "show:CurveList.Items.0.Text", "show:CurveList.Items.0.SubItems.1.Text",
                            "show:ThickWidth.Text", "show:ThinWidth.Text", "click:CancelBtn")
        ' The trailing empty string comes from the newline after the last printed value, because
        ' Lines splits on every line feed.
        Assert.Equal({"XPosSta0.Text=0", "StationSpacing.Text=10", "XPosSta0.Visible=True", "cbXSta0.Visible=False",
                      "YCL.Text=0", "ZBL.Text=0", "_UnitsOpt_0.Checked=True", "_OffsetsToOpt_0.Checked=True",
                      "IncX.Checked=True", "_OutputOpt_0.Checked=True", "CurveList.Items.Count=1",
                      "CurveList.Items.0.Text=Chine", "CurveList.Items.0.SubItems.1.Text=Chine",
                      "ThickWidth.Text=3", "ThinWidth.Text=1", ""}, Lines(shown))
    End Sub

    ''' <summary>
    ''' Two station contours with other starts and spacings give the combo boxes; a contour that
    ''' is neither stations, buttocks nor waterlines gives a curve row per line.
    ''' </summary>
    <Fact>
    Public Sub Start_SeveralCandidatesAndAContourOfCurves()
        ' B starts at 5 with spacing 20, unlike A's 0 and 10, so there are two candidates; Snake's
        ' plane normal 0,1,1 lies along no single axis.
        Dim m = Model("model Two.hul", "plane T 0,0,0 1,0,0", "plane D 0,0,0 0,1,1",
                      "contour A Contours T 1 0 2 0 10", "contour B Contours T 1 1 2 5 20",
                      "contour Snake Contours D 0 1 2 0 1", "select A B Snake")
        Dim shown = Program(m, "show:cbXSta0.Visible", "show:cbXSta0.Enabled", "show:XPosSta0.Visible",
                            "show:cbXSta0.Items.Count", "show:cbXSta0.Items.1", "show:cbStaSpacing.Items.1",
                            "show:StationSpacing.Enabled", "show:CurveList.Items.Count", "show:CurveList.Items.1.Text",
                            "show:CurveList.Items.1.SubItems.1.Text", "close:OptionsDlg")
        ' Item 1 of each combo is B's value. Snake's second line gives the row "Snake 2", while
        ' its second column holds the contour name alone.
        Assert.Equal({"cbXSta0.Visible=True", "cbXSta0.Enabled=True", "XPosSta0.Visible=False",
                      "cbXSta0.Items.Count=2", "cbXSta0.Items.1=5", "cbStaSpacing.Items.1=20",
                      "StationSpacing.Enabled=False", "CurveList.Items.Count=2", "CurveList.Items.1.Text=Snake 2",
                      "CurveList.Items.1.SubItems.1.Text=Snake", ""}, Lines(shown))
    End Sub

    <Fact>
    Public Sub Start_WithoutStationsOrModel_SaysSoAndEnds()
        ' Only a waterline contour is selected, so no station contour is found.
        Dim m = Model("model Flat.hul", "plane W 0,0,0 0,0,1", "contour WL Contours W 3 1 3 0 1", "select WL")
        Assert.Equal("MESSAGE: No station contours are among the selected Entities.", Lines(Program(m))(0))
        ' An empty model path is passed as AMS_MODEL, and only the start of the message is
        ' checked.
        Assert.StartsWith("MESSAGE: No model is open in SurfaceWorks", Lines(Program(""))(0))
    End Sub

End Class
