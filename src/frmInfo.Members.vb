Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmInfo
    ''' <summary>True when the one-year use of the free version is over (set by frmInfo_Load).</summary>
    Public m_FlagTrialUseTimeOver As Boolean
End Class
End Namespace
