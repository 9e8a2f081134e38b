' owner: P6 (in progress)
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Public Class frmSearchAndreplaceResult

    ''' <summary>
    ''' 検索・置換の位置と結果。検索・置換（frmSearchAndReplace.Searching）が書き、この画面が
    ''' 結果を表示して「次を検索」で位置を進める。
    ''' </summary>
    Public Structure SearchResultInfo
        Public blnFound As Boolean          '見つかった（置換した）
        Public blnError As Boolean          '検索できなかった
        Public thisGroupIndex As Integer    '検索対象グループ（frmSearchAndReplace.TargetGroup の添字）
        Public thisPage As Integer          '検索中のページ
        Public txtType As Integer           '検索中の欄（0～3：タイトル・コメント・ヘッダー・フッター）
        Public emPicNum As Integer          '検索中の写真（ページ内 1～）
        Public SelStart As Integer          '見つかった文字の位置（-1：この欄にはもうない）
        Public SearchString1 As String      '検索文字列（検索）
        Public SearchString2 As String      '検索文字列（置換）
        Public ReplaceString As String      '置換文字列
        Public ReplacedNum As Integer       '置換した数
    End Structure

    Public Shared m_SearchResult As SearchResultInfo

End Class
End Namespace
