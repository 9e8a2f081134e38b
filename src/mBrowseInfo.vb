' Shows the shell folder-browse dialog and returns the chosen folder's path. The start folder
' travels as a null-terminated Shift_JIS byte buffer whose address goes to the callback through
' lParam. The returned item ID list is turned into a path, then freed.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
    ''' <summary>
    ''' フォルダの参照ダイアログ（SHBrowseForFolder）。
    ''' </summary>
    Module mBrowseInfo
        ''' <summary>
        ''' ネイティブ側がダイアログ表示中に呼ぶコールバックを、ガベージコレクタから守るため保持する。
        ''' </summary>
        Private m_BrowseCallbackProc As cAPIFunctions.VBSHBrowseCallbackProcDelegate

        ''' <summary>
        ''' フォルダの参照ダイアログを開き、sRootPath（末尾の区切り文字なし）を選択した状態で初期表示する。
        ''' 選ばれたフォルダのパスを返す。キャンセル時、またはパスを持たない項目のときは空文字列。
        ''' </summary>
        Public Function GetFolderPathFromBrowseInfo(ByVal OwnerForm As Form, ByVal sRootPath As String) As String
            Dim bi As New cAPIFunctions.BROWSEINFO
            Dim RetPIDL As Integer
            Dim RetStr As String
            Dim bytBuffer() As Byte

            'コールバック関数に渡す初期フォルダ（Shift_JIS、NULL 終端）
            bytBuffer = cAlbum1.GetPhotomasEncodingShift_JisOnly.GetBytes(sRootPath & vbNullChar)

            With bi
                .hwndOwner = OwnerForm.Handle.ToInt32
                .pidlRoot = 0
                .lpszTitle = "フォルダーを選択して、[OK]を押してください"
                m_BrowseCallbackProc = AddressOf cAPIFunctions.VBSHBrowseCallbackProc
                .lpfn = m_BrowseCallbackProc
                .ulFlags = 65 'BIF_RETURNONLYFSDIRS + BIF_NEWDIALOGSTYLE
                ' lParam holds the address of the buffer's first byte, so the callback receives
                ' the start folder as native bytes.
                .lParam = cDrawPicture.PointerOfByte(bytBuffer(0))
            End With

            RetPIDL = cAPIFunctions.SHBrowseForFolder(bi)
            ' A zero result means the dialog was cancelled and no item ID list exists to free.
            If RetPIDL = 0 Then Return String.Empty

            RetStr = cDrawPicture.GetPathFromPIDL(RetPIDL)
            ' The shell allocated the item ID list, so it is freed once the path has been copied
            ' out of it.
            cAPIFunctions.CoTaskMemFree(RetPIDL)

            Return RetStr
        End Function
    End Module
End Namespace
