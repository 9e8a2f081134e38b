' Exposes the TVM_GETNEXTITEM flags as mTreeVeiw.TVGN_* constants, each taking its value from the
' same-named cDrawPicture constant, so the two sets never differ.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' TVM_GETNEXTITEM のフラグ。値は cDrawPicture の同名定数を指す
    ''' （モジュールにすると非修飾名が cDrawPicture と重なるため、クラスの定数として置く）。
    ''' </summary>
    Public NotInheritable Class mTreeVeiw
        Public Const TVGN_ROOT As Integer = cDrawPicture.TVGN_ROOT
        Public Const TVGN_NEXT As Integer = cDrawPicture.TVGN_NEXT
        Public Const TVGN_PREVIOUS As Integer = cDrawPicture.TVGN_PREVIOUS
        Public Const TVGN_PARENT As Integer = cDrawPicture.TVGN_PARENT
        Public Const TVGN_CHILD As Integer = cDrawPicture.TVGN_CHILD

        ''' <summary>
        ''' The private constructor keeps other code from creating instances, so the class is used
        ''' only for its constants.
        ''' </summary>
        Private Sub New()
        End Sub
    End Class
End Namespace
