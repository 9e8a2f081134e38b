Imports System.Threading
Imports System.IO.File
Imports System.ComponentModel.Design
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.FileIO.SearchOption
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Runtime.InteropServices.Marshal
Imports VB = Microsoft.VisualBasic
Imports Microsoft.WindowsAPICodePack
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports Microsoft.WindowsAPICodePack.Shell

Namespace FreePhotomasterPro.NET

Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form
    '最終保存回転・左アプリ
    '最終保存回転・右アプリ

    ''最終保存回転・左アプリ


    ''最終保存回転・右アプリ

    '幼稚園の上下均一化メニューバインド

    '幼稚園上寄せメニュー
    '幼稚園上寄せ（全園児）メニュー

    '幼稚園中寄せメニュー
    '幼稚園中寄せ（全園児）メニュー

    '幼稚園下寄せメニュー
    '幼稚園下寄せ（全園児）メニュー
    '左右均一化のメニューあらかじめバインド

    '左寄せメニュー
    '左寄せメニュー（全園児）


End Class
End Namespace
