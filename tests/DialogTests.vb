' The options dialog's own jobs, each from the program's start: the printer line widths, the
' printer options, About, and the ways out.
Public Class DialogTests

    ''' <summary>
    ''' The width boxes take digits only, the spinners set them, a width out of range is refused
    ''' and put back in range, and OK saves both for the next start.
    ''' </summary>
    <Fact>
    Public Sub LineWidths_CheckedSpunAndSaved()
        Dim home = TempFile("")
        Dim shown = ProgramIn(home, Sample(), "_OutputOpt_5.Checked=True", "type:ThickWidth=a7-b", "show:ThickWidth.Text",
                              "spin:NumericUpDown1", "show:ThickWidth.Text", "type:ThinWidth=0", "leave:ThinWidth",
                              "show:ThinWidth.Text", "type:ThinWidth=250", "leave:ThinWidth", "show:ThinWidth.Text",
                              "type:ThinWidth=2", "leave:ThinWidth", "_OutputOpt_3.Checked=True", "click:OKButton",
                              "save:" & TempFile(".txt"))
        Assert.Equal({"ThickWidth.Text=7", "ThickWidth.Text=8", "MESSAGE: Width must be between 1 and 100.",
                      "ThinWidth.Text=1", "MESSAGE: Width must be between 1 and 100.", "ThinWidth.Text=100"}, Lines(shown).Take(6))
        Assert.Equal({"ThickWidth.Text=8", "ThinWidth.Text=2", ""},
                     Lines(ProgramIn(home, Sample(), "show:ThickWidth.Text", "show:ThinWidth.Text", "close:OptionsDlg")))
    End Sub

    ''' <summary>The printed grid is drawn with the widths: wider lines put more ink on the page.</summary>
    <Fact>
    Public Sub LineWidths_DrawThePrintedGrid()
        Dim ink As New List(Of Integer)
        For Each widths In {({"1", "1"}), ({"8", "3"})}
            Dim since = DateTime.Now.AddSeconds(-1)
            Program(Sample(), "_OutputOpt_5.Checked=True", "type:ThickWidth=" & widths(0), "type:ThinWidth=" & widths(1), "click:OKButton", "print")
            ink.Add(Inked(since))
        Next
        Assert.True(ink(1) > ink(0) * 1.5, String.Join(" < ", ink))
    End Sub

    <Fact>
    Public Sub PrinterOptions_OnlyWithThePrintOutput()
        Dim shown = Program(Sample(), "show:PageSetup.Enabled", "_OutputOpt_5.Checked=True", "show:PageSetup.Enabled",
                            "show:ThickWidth.Enabled", "show:NumericUpDown2.Enabled", "_OutputOpt_4.Checked=True",
                            "show:PageSetup.Enabled", "show:ThinWidth.Enabled", "close:OptionsDlg")
        Assert.Equal({"PageSetup.Enabled=False", "PageSetup.Enabled=True", "ThickWidth.Enabled=True", "NumericUpDown2.Enabled=True",
                      "PageSetup.Enabled=False", "ThinWidth.Enabled=False", ""}, Lines(shown))
    End Sub

    <Fact>
    Public Sub About_ShowsTitleVersionAndPicture()
        Dim shown = Program(Sample(), "click:CmdAbout", "about", "show:OKButton.Visible", "click:CancelBtn")
        Assert.Equal({"ABOUT: About Export Offset Table Macro | Version 2.1.3 | {Width=32, Height=32}", "OKButton.Visible=True", ""}, Lines(shown))
    End Sub

    ''' <summary>Closing the progress dialog cancels the run, as its Cancel does.</summary>
    <Fact>
    Public Sub ClosingTheProgressDialog_CancelsTheRun()
        Dim f = TempFile(".txt")
        Dim shown = Program(Wide(30, 15), "_OutputOpt_1.Checked=True", "click:OKButton", "save:" & f, "close:ProgressDlg")
        Assert.DoesNotContain("PROGRESS: 1800 of 1800", shown)
        Assert.False(File.Exists(f))
    End Sub

End Class
