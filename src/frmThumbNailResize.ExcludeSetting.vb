Namespace FreePhotomasterPro.NET
Partial Public Class frmThumbNailResize
	Inherits System.Windows.Forms.Form

#Region " Searching Panel "

	Private Enum EnumPanelSearching
		MM_Searching = 0
		MM_Calc = 1
	End Enum


#End Region

#Region " Compatibility Panel "

#End Region

#Region " Resize Settings "

	Private Sub btnExclude_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExclude.Click

		Dim blnFlagFromChange As Boolean

		' Saved before the dialog so a toggled skip setting is still caught when the dialog is
		' cancelled or the prefix is empty.
		blnFlagFromChange = cPublicVar.m_FlagExcludeFromResize

		frmExcludeFromResize.ShowDialog()

		If cDrawPicture.m_ReturnDialog = DialogResult.OK And Not cPublicVar.m_strExcludePrefix = String.Empty Then

			ResetDestSize()
			' Lets the reset show on screen before the recount runs.
			Application.DoEvents()

			GetFileNum(cDrawPicture.mstrPath)
		Else
			If Not blnFlagFromChange = cPublicVar.m_FlagExcludeFromResize Then

				ResetDestSize()
				Application.DoEvents()

				GetFileNum(cDrawPicture.mstrPath)

			End If

		End If

	End Sub


#End Region

#Region " Enumerations "

#End Region


End Class
End Namespace
