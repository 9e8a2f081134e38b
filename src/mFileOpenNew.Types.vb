' Declares shared types for the module: a structure of six integer counters, a public enum of
' three recovery options and a private enum of five recovery outcomes.
Option Strict Off
Option Explicit On
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack.Shell
Imports Microsoft.WindowsAPICodePack.Shell.PropertySystem
Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew


	Public Structure ReadingResult
		''' <summary>
		''' Dim inside a Structure makes the field Public, so callers can read and set every count
		''' directly.
		''' </summary>
		Dim TotalPicNum As Integer
		Dim ReadPicNum As Integer
		Dim RecoveryPicNum As Integer
		Dim MissingPicNum As Integer
		Dim MissingMamezuNum As Integer
		Dim MissingClipPicNum As Integer
	End Structure


	Public Enum EnumPicRecoveryOption
		mm_NoRecovery = 0
		mm_AutoRecovery = 1
		mm_ManualRecovery = 2
	End Enum

	''' <summary>
	''' Private, so only code inside this module can use these outcome values.
	''' </summary>
	Private Enum EnumRecoveryResult
		mm_Success = 0
		mm_FileMissing = 1
		mm_CopyFailure = 2
		mm_RenameFailure = 3
		mm_Error = 4
	End Enum
End Module
End Namespace
