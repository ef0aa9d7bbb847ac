' Progress form on which both the Cancel button and closing the form set MainMod.CancelMacro to
' True.
Option Strict Off
Option Explicit On
Friend Class ProgressDlg
	Inherits System.Windows.Forms.Form
	
	Private Sub CancelBtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelBtn.Click
		MainMod.CancelMacro = True
	End Sub
	
	
	Private Sub ProgressDlg_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Closing the form any way counts as a cancel, just like the button.
		MainMod.CancelMacro = True
	End Sub
End Class
