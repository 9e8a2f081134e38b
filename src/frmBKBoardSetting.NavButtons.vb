' Declares a panel and four buttons as public WithEvents fields of this partial form class.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging

Namespace FreePhotomasterPro.NET
Partial Friend Class frmBKBoardSetting
#Region "Form event"
    Inherits System.Windows.Forms.Form
#End Region

#Region "Control Define"

    ''' <summary>
    ''' Each field is Nothing until assigned; assigning a control attaches any handlers declared
    ''' with Handles on that field.
    ''' </summary>
    Public WithEvents btnPanel1 As System.Windows.Forms.Panel
    Public WithEvents btnForward As System.Windows.Forms.Button
    Public WithEvents btnBack As System.Windows.Forms.Button
    Public WithEvents btnLast As System.Windows.Forms.Button
    Public WithEvents btnFirst As System.Windows.Forms.Button
#End Region

End Class
End Namespace
