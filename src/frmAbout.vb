' Shows the application's title and version in an About dialog and closes it on OK. StartSysInfo
' looks up the system information program in the local machine registry through GetKeyValue and
' launches it with Shell. It first tries a full program path, then a folder that must contain
' MSINFO32.EXE. Every failure, including run-time errors, ends at one message box.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmAbout
	Inherits System.Windows.Forms.Form
	
	Private Const READ_CONTROL As Integer = &H20000
	Private Const KEY_QUERY_VALUE As Short = &H1s
	Private Const KEY_SET_VALUE As Short = &H2s
	Private Const KEY_CREATE_SUB_KEY As Short = &H4s
	Private Const KEY_ENUMERATE_SUB_KEYS As Short = &H8s
	Private Const KEY_NOTIFY As Short = &H10s
	Private Const KEY_CREATE_LINK As Short = &H20s
	''' <summary>
	''' Sums to &amp;H2003F; with Option Strict Off the Double is narrowed to Integer when passed to
	''' RegOpenKeyEx.
	''' </summary>
	Private Const KEY_ALL_ACCESS As Double = (KEY_QUERY_VALUE + KEY_SET_VALUE + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL)
	Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
	Private Const ERROR_SUCCESS As Short = 0
	Private Const REG_SZ As Short = 1
	Private Const REG_DWORD As Short = 4
	
	'System Info Constants
	Private Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
	Private Const gREGVALSYSINFOLOC As String = "MSINFO"
	Private Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
	Private Const gREGVALSYSINFO As String = "PATH"
	
	Private Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
	Private Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal lpReserved As Integer, ByRef lpType As Integer, ByVal lpData As String, ByRef lpcbData As Integer) As Integer
	Private Declare Function RegCloseKey Lib "advapi32" (ByVal hKey As Integer) As Integer
	
	Private Sub cmdSysInfo_Click()
		StartSysInfo()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdOk.Click
		Me.Close()
	End Sub
	
	Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = "About " & My.Application.Info.Title
		LblVersion.Text = "Version " & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Revision
	End Sub
	
	Public Sub StartSysInfo()
		' Errors raised by Dir or Shell also land on the message below rather than escaping.
		On Error GoTo SysInfoErr
		
		Dim SysInfoPath As String
		
		'Try To Get System Info Program Path\Name From Registry...
		If GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFO, gREGVALSYSINFO, SysInfoPath) Then
		ElseIf GetKeyValue(HKEY_LOCAL_MACHINE, gREGKEYSYSINFOLOC, gREGVALSYSINFOLOC, SysInfoPath) Then
			'Try To Get System Info Program Path Only From Registry...
			'Validate Existance Of Known 32 Bit File Version
			If Dir(SysInfoPath & "\MSINFO32.EXE") <> vbNullString Then
				' The second key holds only a folder, so the file name is appended before
				' launching.
				SysInfoPath = SysInfoPath & "\MSINFO32.EXE"
				
				'Error - File Can Not Be Found...
			Else
				GoTo SysInfoErr
			End If
			'Error - Registry Entry Can Not Be Found...
		Else
			GoTo SysInfoErr
		End If
		
		' Reached when the first key yielded a full path, or the second yielded a folder
		' containing the file.
		Call Shell(SysInfoPath, vbNormalFocus)
		
		Exit Sub
SysInfoErr:
		MsgBox("System Information Is Unavailable At This Time", MsgBoxStyle.OKOnly)
	End Sub
	
	Function GetKeyValue(ByRef KeyRoot As Integer, ByRef KeyName As String, ByRef SubKeyRef As String, ByRef KeyVal As String) As Boolean
		Dim i As Integer
		Dim rc As Integer
		Dim hKey As Integer
		Dim KeyValType As Integer
		Dim tmpVal As String
		Dim KeyValSize As Integer
		
		'------------------------------------------------------------
		' Open RegKey Under KeyRoot {HKEY_LOCAL_MACHINE...}
		'------------------------------------------------------------
		rc = RegOpenKeyEx(KeyRoot, KeyName, 0, KEY_ALL_ACCESS, hKey)
		
		' Any nonzero return code is treated as failure.
		If rc Then GoTo GetKeyError
		
		'------------------------------------------------------------
		' Get Length Of KeyVal
		'------------------------------------------------------------
		tmpVal = New String(vbNullChar, 1024)
		' KeyValSize is in/out: the buffer length on entry, and on return the bytes written, which
		' for strings include the terminating null.
		KeyValSize = 1024
		
		rc = RegQueryValueEx(hKey, SubKeyRef, 0, KeyValType, tmpVal, KeyValSize)
		If rc Then GoTo GetKeyError
		
		' Drops a trailing null; a stored "C:\X" returns size 5 with character 5 null, leaving 4
		' characters.
		If Asc(Mid(tmpVal, KeyValSize, 1)) = 0 Then
			tmpVal = Strings.Left(tmpVal, KeyValSize - 1)
		Else
			tmpVal = Strings.Left(tmpVal, KeyValSize)
		End If
		
		'------------------------------------------------------------
		' Convert Each Type of KeyVal Based On KeyValType Found
		'------------------------------------------------------------
		Select Case KeyValType
			' Other value types leave KeyVal untouched yet still return True.
			Case REG_SZ
				KeyVal = tmpVal
			Case REG_DWORD
				' The bytes are read last to first so the high-order byte comes first; characters
				' with codes &H10 then &H27 give "2710".
				For i = Len(tmpVal) To 1 Step -1
					KeyVal = KeyVal & Hex(Asc(Mid(tmpVal, i, 1)))
				Next
				' Formatting the "&h" text yields decimal, so "2710" becomes "10000".
				KeyVal = VB6.Format(CObj("&h" & KeyVal))
		End Select
		
		GetKeyValue = True
		rc = RegCloseKey(hKey)
		Exit Function
GetKeyError:
		' Callers see an empty string on any failure.
		KeyVal = ""
		GetKeyValue = False
		rc = RegCloseKey(hKey)
	End Function
End Class
