' Collects the settings for building an offset table from the model's curves. These include the
' station 0 position and station spacing (typed, or picked from the candidates in XSta0 and
' StaSpacing), the centreline and baseline datums, and the units, offsets and output choices. It
' also holds the thick and thin line widths and the page setup. Each width text box and its
' spinner keep each other in step, and leaving a box checks its range. OK asks for a text or DXF
' file name when the output needs one, stores the widths with SaveSetting, runs CreateOffsetTable
' and then ends the program; Cancel and closing the form end it as well.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility

Friend Class OptionsDlg
  Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set to True only in OKButton_Click, after any file dialog was accepted and before
	''' CreateOffsetTable runs.
	''' </summary>
	Public OkClicked As Boolean
	
    ''' <summary>
    ''' Fills the dialog from the selection: station 0 and spacing, in the combo boxes where several
    ''' candidates were found, the datums, one option in each group, the curve list and the line
    ''' widths saved at the last OK.
    ''' </summary>
    Private Sub OptionsDlg_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim i As Short, sLabel As String

        ' The candidate arrays are read from index 1, so the text boxes show the first candidate
        ' and entry 0 is never used here.
        XPosSta0.Text = XSta0(1)
        StationSpacing.Text = StaSpacing(1)
        For i = 1 To UBound(XSta0)
            cbXSta0.Items.Add(XSta0(i))
        Next i
        For i = 1 To UBound(StaSpacing)
            cbStaSpacing.Items.Add(StaSpacing(i))
        Next i
        ' Combo index 0 holds element 1 of each array, so both combos start on the same value the
        ' text boxes show.
        cbXSta0.SelectedIndex = 0
        cbStaSpacing.SelectedIndex = 0
        ' With exactly one candidate the editable text box is shown. With several, the combo is
        ' shown instead; for example, UBound(XSta0) = 3 hides XPosSta0 and shows cbXSta0 with
        ' three entries.
        XPosSta0.Enabled = (UBound(XSta0) = 1)
        XPosSta0.Visible = XPosSta0.Enabled
        cbXSta0.Enabled = Not XPosSta0.Enabled
        cbXSta0.Visible = cbXSta0.Enabled
        StationSpacing.Enabled = (UBound(StaSpacing) = 1)
        StationSpacing.Visible = StationSpacing.Enabled
        cbStaSpacing.Enabled = Not StationSpacing.Enabled
        cbStaSpacing.Visible = cbStaSpacing.Enabled
        YCL.Text = "0"
        ZBL.Text = "0"
        _UnitsOpt_0.Checked = True
        _OffsetsToOpt_0.Checked = True
        _OutputOpt_0.Checked = True
        IncX.Checked = True

        For i = 1 To nCurveObjs
            sLabel = CurveObjs(i).Name
            ' Objects whose Class is not "Curve" get their ContourIndex appended to the label, so
            ' a contour named "WL" with index 2 is listed as "WL 2". The sub item always keeps the
            ' plain name.
            If CurveObjs(i).Class <> "Curve" Then sLabel = sLabel & " " & ContourIndex(i)
            CurveList.Items.Add(sLabel).SubItems.Add(CurveObjs(i).Name)
        Next i

        ' The defaults "3" and "1" apply until OK has saved widths under the same keys. Setting
        ' Text here also moves the spinners through the TextChanged handlers.
        ThickWidth.Text = GetSetting(THISAPP, "Printer Settings", "Thick Width", "3")
        ThinWidth.Text = GetSetting(THISAPP, "Printer Settings", "Thin Width", "1")
    End Sub

    ''' <summary>
    ''' The spinners set the widths in the boxes, and a width typed in range moves its spinner.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        ' Writing the box raises ThickWidth_TextChanged, which sets the spinner to the value it
        ' already has. NumericUpDown raises ValueChanged only on a real change, so the two
        ' handlers do not loop.
        ThickWidth.Text = NumericUpDown1.Value
    End Sub

    Private Sub NumericUpDown2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown2.ValueChanged
        ThinWidth.Text = NumericUpDown2.Value
    End Sub

    Private Sub ThickWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThickWidth.TextChanged
        ' Val reads an empty box as 0. A value above Maximum leaves the spinner where it was until
        ' ThickWidth_Leave corrects the box.
        If Val(ThickWidth.Text) <= NumericUpDown1.Maximum Then NumericUpDown1.Value = Val(ThickWidth.Text)
    End Sub

    Private Sub ThinWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ThinWidth.TextChanged
        If Val(ThinWidth.Text) <= NumericUpDown2.Maximum Then NumericUpDown2.Value = Val(ThinWidth.Text)
    End Sub

    ''' <summary>
    ''' End stops the whole program, not only this dialog, so nothing is saved or created.
    ''' </summary>
    Private Sub CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelBtn.Click
        End
	End Sub
	
    ''' <summary>
    ''' Selecting all text on entry lets a typed value replace the old one instead of being inserted
    ''' into it.
    ''' </summary>
    Private Sub cbStaSpacing_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbStaSpacing.Enter
        cbStaSpacing.SelectionStart = 0
        cbStaSpacing.SelectionLength = Len(cbStaSpacing.Text)
    End Sub
	
    Private Sub cbXSta0_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cbXSta0.Enter
        cbXSta0.SelectionStart = 0
        cbXSta0.SelectionLength = Len(cbXSta0.Text)

    End Sub
	
    Private Sub CmdAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdAbout.Click
        frmAbout.ShowDialog()
	End Sub
	
    ''' <summary>
    ''' Any way of closing the form ends the program, so the dialog never hands control back after
    ''' it is dismissed.
    ''' </summary>
    Private Sub OptionsDlg_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        End
	End Sub
	
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Dim bCanceled As Boolean

        ' Outputs 1 to 3 write a text file and output 4 a DXF file; the other options ask for no
        ' file name here.
        If OutputOpt(1).Checked Or OutputOpt(2).Checked Or OutputOpt(3).Checked Then
            GetFileName("txt", bCanceled)
            ' A cancelled file dialog leaves this dialog open with no settings saved and OkClicked
            ' unchanged.
            If bCanceled Then GoTo ExitSub
        End If
        If OutputOpt(4).Checked Then
            GetFileName("dxf", bCanceled)
            If bCanceled Then GoTo ExitSub
        End If

        OkClicked = True
        SaveSetting(THISAPP, "Printer Settings", "Thick Width", ThickWidth.Text)
        SaveSetting(THISAPP, "Printer Settings", "Thin Width", ThinWidth.Text)

        ' After the table is created the program terminates, so this is the last work done.
        CreateOffsetTable()
        End

ExitSub:
    End Sub

    ''' <summary>
    ''' bCanceled is True on Cancel and also on any error, so a failure while preparing the dialog
    ''' is reported and then behaves like a cancel.
    ''' </summary>
    Public Sub GetFileName(ByRef FileType As String, ByRef bCanceled As Boolean)

        ' Cleared before the error handler is set, so a normal return reports False unless the
        ' user cancels.
        bCanceled = False
        'Get file name
        On Error GoTo GetOffsetFileError

        Dim TypeString As String
        If FileType = "txt" Then
            TypeString = "Text"
        Else
            TypeString = "DXF"
        End If

        'Show Save File dialog
        SaveFileDialog1.Filter = TypeString + " Files" + " (*." + FileType + ")|*." + FileType
        SaveFileDialog1.DefaultExt = FileType
        SaveFileDialog1.InitialDirectory = maModel.Path
        ' Drops the last four characters of the model name, so "Hull.abc" becomes "Hull
        ' Offsets.txt". A name shorter than four characters is kept whole.
        SaveFileDialog1.FileName = VB.Left(maModel.Name, Len(maModel.Name) - IIf(Len(maModel.Name) < 4, 0, 4)) + " Offsets." + FileType
        SaveFileDialog1.OverwritePrompt = True
        SaveFileDialog1.CheckPathExists = True
        ' Any result other than Cancel counts as accepted. The chosen path stays in
        ' SaveFileDialog1.FileName, because this method returns only the cancel flag.
        bCanceled = (SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel)

NormalExit:
        Exit Sub

GetOffsetFileError:
        ' The message shows the runtime error number and text; the flag is then set so the caller
        ' stops as it would on Cancel.
        MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation)
        bCanceled = True
        Exit Sub

    End Sub
	
   ''' <summary>
   ''' CheckedChanged fires both for the option being cleared and for the one being set. The Checked
   ''' test makes only the newly selected option act.
   ''' </summary>
   Private Sub OutputOpt_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OutputOpt.CheckedChanged

        If (eventSender.Checked) Then
            Dim Index As Short = OutputOpt.GetIndex(eventSender)

            ' Only output 5 enables the line width frame, labels, boxes, spinners and Page Setup;
            ' any other choice disables them all.
            If Index = 5 Then
                Frame4.Enabled = True
                Label7.Enabled = True
                Label8.Enabled = True
                ThickWidth.Enabled = True
                ThinWidth.Enabled = True
                NumericUpDown1.Enabled = True
                NumericUpDown2.Enabled = True
                PageSetup.Enabled = True
            Else
                Frame4.Enabled = False
                Label7.Enabled = False
                Label8.Enabled = False
                ThickWidth.Enabled = False
                ThinWidth.Enabled = False
                NumericUpDown1.Enabled = False
                NumericUpDown2.Enabled = False
                PageSetup.Enabled = False
            End If
        End If
    End Sub
	
    Private Sub StationSpacing_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles StationSpacing.Enter
        StationSpacing.SelectionStart = 0
        StationSpacing.SelectionLength = Len(StationSpacing.Text)
    End Sub
	
    Private Sub ThickWidth_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ThickWidth.KeyPress
        ' Backspace, Enter and the digits pass unchanged. Any other key becomes Chr(0) and is
        ' marked handled, so nothing is inserted and widths can only be whole numbers.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 8 'backspace allow it
            Case 13 'enter
            Case Asc("0") To Asc("9") 'numbers OK
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
	
    Private Sub ThickWidth_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ThickWidth.Leave
        ' The accepted range is 1 to the spinner's Maximum, and an empty box counts as 0. For
        ' example, with Maximum 10, typing "15" shows the message, sets the spinner to 10, and
        ' ValueChanged writes "10" back into the box.
        If Val(ThickWidth.Text) > NumericUpDown1.Maximum Or Val(ThickWidth.Text) < 1 Then
            MsgBox("Width must be between 1 and" + Str(NumericUpDown1.Maximum) + ".", _
                   MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid width")
            If Val(ThickWidth.Text) > NumericUpDown1.Maximum Then
                NumericUpDown1.Value = NumericUpDown1.Maximum
            Else
                NumericUpDown1.Value = 1
            End If
            ' Focus is returned to the box so the corrected width is in view before the user moves
            ' on.
            ThickWidth.Focus()
        End If
    End Sub
	
    Private Sub ThinWidth_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ThinWidth.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 8 'backspace allow it
            Case 13 'enter
            Case Asc("0") To Asc("9") 'numbers OK
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
	
    Private Sub ThinWidth_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ThinWidth.Leave
        ' Same rule as the thick width, checked against the second spinner's Maximum.
        If Val(ThinWidth.Text) > NumericUpDown2.Maximum Or Val(ThinWidth.Text) < 1 Then
            MsgBox("Width must be between 1 and" + Str(NumericUpDown2.Maximum) + ".", _
                   MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Invalid width")
            If Val(ThinWidth.Text) > NumericUpDown2.Maximum Then
                NumericUpDown2.Value = NumericUpDown2.Maximum
            Else
                NumericUpDown2.Value = 1
            End If
            ThinWidth.Focus()
        End If
    End Sub
	
    Private Sub XPosSta0_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles XPosSta0.Enter
        XPosSta0.SelectionStart = 0
        XPosSta0.SelectionLength = Len(XPosSta0.Text)
    End Sub
	
    Private Sub YCL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles YCL.Enter
        YCL.SelectionStart = 0
        YCL.SelectionLength = Len(YCL.Text)
    End Sub
	
    Private Sub YCL_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles YCL.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 8 'backspace allow it
            ' The datum boxes also accept '-' and '.', so negative and decimal offsets can be
            ' typed, unlike the width boxes.
            Case 13, 45, 46 'enter '-' '.'
            Case Asc("0") To Asc("9") 'numbers OK
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub
	
	
    Private Sub ZBL_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ZBL.Enter
        ZBL.SelectionStart = 0
        ZBL.SelectionLength = Len(ZBL.Text)
    End Sub
	
    Private Sub ZBL_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles ZBL.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 8 'backspace allow it
            Case 13, 45, 46 'enter '-' '.'
            Case Asc("0") To Asc("9") 'numbers OK
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub PageSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PageSetup.Click
        ' Attaching printDocument1 first makes the paper and margin choices apply to that
        ' document's page settings.
        PageSetupDialog1.Document = printDocument1
        PageSetupDialog1.ShowDialog()
    End Sub
End Class
