' Holds the album module's shared enumerations for drag-and-drop, page insertion, copy or rename,
' file read or save, overwrite prompts and shell association queries, plus a two-way lookup
' between a 1-to-40 album color index and a packed RGB integer. GetAlbumRGBColor and
' GetAlbumColorIndex use the same 40 color table, and all 40 RGB values differ, so each index
' turns into a color and back into the same index. An index or color outside the table yields 0,
' which is also the value of black (index 1).
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

#Region "TreeVierwDragDropSection"

    ''' <summary>
    ''' Members take implicit values from 0, so MM_Default is 0 and MM_Last is 1; an uninitialized
    ''' variable of this type behaves as MM_Default.
    ''' </summary>
    Enum PageInfoAddOption
        MM_Default
        'currentpageindex + 1 바로 다음에  추가
        MM_Last
        '메모리 Last에 추가
    End Enum

    ''' <summary>
    ''' Values run 0 to 3 in declared order, so MM_ThumbNail is the default of an unset variable.
    ''' </summary>
    Enum EnumOtherAppDragDropKind
        'Tv1SelectedNode : 현재 선택된 앨범내에서의  일반드레그드롭시
        MM_ThumbNail
        MM_Tv1SelectedNode
        MM_Tv1OtherNode
        MM_ExPic
    End Enum
#End Region

#Region "AlbumColorFunction"
    ''' <summary>
    ''' Maps an album color index to the Integer produced by RGB, which packs red in the low byte,
    ''' then green, then blue. For example index 16 gives RGB(255, 102, 0) = 255 + 102*256 = 26367.
    ''' An index outside 1 to 40 matches no case, so retColor keeps its default of 0, the same value
    ''' as black at index 1.
    ''' </summary>
    Public Function GetAlbumRGBColor(ByVal AlbumColorIndex As Integer) As Integer
        Dim retColor As Integer
        Select Case AlbumColorIndex
            Case 1
                'vbBlack
                retColor = RGB(0, 0, 0)
            Case 2
                'vbRed
                retColor = RGB(255, 0, 0)
            Case 3
                'vbGreen
                retColor = RGB(0, 255, 0)
            Case 4
                'vbBlue
                retColor = RGB(0, 0, 255)
            Case 5
                'vbMagenta
                retColor = RGB(255, 0, 255)
            Case 6
                'vbCyan
                retColor = RGB(0, 255, 255)
            Case 7
                '50% Grey
                retColor = RGB(128, 128, 128)
            Case 8
                'Gold
                retColor = RGB(153, 51, 0)
            Case 9
                'Dark Yellow
                retColor = RGB(51, 51, 0)
            Case 10
                'Dark Lime
                retColor = RGB(0, 51, 0)
            Case 11
                'Pine
                retColor = RGB(0, 51, 102)
            Case 12
                'Dark Blue
                retColor = RGB(0, 0, 128)
            Case 13
                'Blue Gray
                retColor = RGB(51, 51, 153)
            Case 14
                'Dark Grey
                retColor = RGB(51, 51, 51)
            Case 15
                'Brown
                retColor = RGB(128, 0, 0)
            Case 16
                'Orange
                retColor = RGB(255, 102, 0)
            Case 17
                'Olive
                retColor = RGB(128, 128, 0)
            Case 18
                'Dark Green
                retColor = RGB(0, 128, 0)
            Case 19
                'Teal
                retColor = RGB(0, 128, 128)
            Case 20
                'Indigo
                retColor = RGB(102, 102, 153)
            Case 21
                'Tangerine
                retColor = RGB(255, 153, 0)
            Case 22
                'Sulfur
                retColor = RGB(153, 204, 0)
            Case 23
                'Sea
                retColor = RGB(51, 153, 102)
            Case 24
                'Turquoise
                retColor = RGB(51, 204, 204)
            Case 25
                'Sky
                retColor = RGB(51, 102, 255)
            Case 26
                'Dark Purple
                retColor = RGB(128, 0, 128)
            ' The value here is a mid gray close to index 7, not a pink shade; it stays distinct
            ' from 128,128,128 so the reverse lookup still finds index 27.
            Case 27
                'Dark Pink
                retColor = RGB(150, 150, 150)
            Case 28
                'Golden
                retColor = RGB(255, 204, 0)
            Case 29
                'Yello
                retColor = RGB(255, 255, 0)
            Case 30
                'Aqua
                retColor = RGB(0, 204, 255)
            Case 31
                'Camel
                retColor = RGB(153, 51, 102)
            Case 32
                'Silver
                retColor = RGB(192, 192, 192)
            Case 33
                'Rose
                retColor = RGB(255, 153, 204)
            Case 34
                'Tan
                retColor = RGB(255, 204, 153)
            Case 35
                'Pale Yellow
                retColor = RGB(255, 255, 153)
            Case 36
                'Pale Green
                retColor = RGB(204, 255, 204)
            Case 37
                'Pale Cyan
                retColor = RGB(204, 255, 255)
            Case 38
                'Pale Light Blue
                retColor = RGB(153, 204, 255)
            Case 39
                'Pale violet
                retColor = RGB(204, 153, 255)
            Case 40
                'White
                retColor = RGB(255, 255, 255)
        End Select
        GetAlbumRGBColor = retColor
    End Function
    ''' <summary>
    ''' Reverses GetAlbumRGBColor by matching the exact packed value against the same table, so only
    ''' those 40 colors are recognized and any nearby shade returns 0. Passing 0 returns 1, since 0
    ''' is black, so a color taken from an unmapped index comes back as index 1 rather than 0.
    ''' </summary>
    Public Function GetAlbumColorIndex(ByVal RGBColor As Integer) As Integer
        Dim retIndex As Integer

        Select Case RGBColor
            Case RGB(0, 0, 0)
                retIndex = 1
            Case RGB(255, 0, 0)
                retIndex = 2
            Case RGB(0, 255, 0)
                retIndex = 3
            Case RGB(0, 0, 255)
                retIndex = 4
            Case RGB(255, 0, 255)
                retIndex = 5
            Case RGB(0, 255, 255)
                retIndex = 6
            Case RGB(128, 128, 128)
                retIndex = 7
            Case RGB(153, 51, 0)
                retIndex = 8
            Case RGB(51, 51, 0)
                retIndex = 9
            Case RGB(0, 51, 0)
                retIndex = 10
            Case RGB(0, 51, 102)
                retIndex = 11
            Case RGB(0, 0, 128)
                retIndex = 12
            Case RGB(51, 51, 153)
                retIndex = 13
            Case RGB(51, 51, 51)
                retIndex = 14
            Case RGB(128, 0, 0)
                retIndex = 15
            Case RGB(255, 102, 0)
                retIndex = 16
            Case RGB(128, 128, 0)
                retIndex = 17
            Case RGB(0, 128, 0)
                retIndex = 18
            Case RGB(0, 128, 128)
                retIndex = 19
            Case RGB(102, 102, 153)
                retIndex = 20
            Case RGB(255, 153, 0)
                retIndex = 21
            Case RGB(153, 204, 0)
                retIndex = 22
            Case RGB(51, 153, 102)
                retIndex = 23
            Case RGB(51, 204, 204)
                retIndex = 24
            Case RGB(51, 102, 255)
                retIndex = 25
            Case RGB(128, 0, 128)
                retIndex = 26
            Case RGB(150, 150, 150)
                retIndex = 27
            Case RGB(255, 204, 0)
                retIndex = 28
            Case RGB(255, 255, 0)
                retIndex = 29
            Case RGB(0, 204, 255)
                retIndex = 30
            Case RGB(153, 51, 102)
                retIndex = 31
            Case RGB(192, 192, 192)
                retIndex = 32
            Case RGB(255, 153, 204)
                retIndex = 33
            Case RGB(255, 204, 153)
                retIndex = 34
            Case RGB(255, 255, 153)
                retIndex = 35
            Case RGB(204, 255, 204)
                retIndex = 36
            Case RGB(204, 255, 255)
                retIndex = 37
            Case RGB(153, 204, 255)
                retIndex = 38
            Case RGB(204, 153, 255)
                retIndex = 39

            Case RGB(255, 255, 255)
                retIndex = 40
        End Select
        GetAlbumColorIndex = retIndex
    End Function
#End Region

#Region "Photo_Album_Copy_Move_ReName"

    ''' <summary>
    ''' MM_Copy is 0 and MM_ReName is 1 by declared order.
    ''' </summary>
    Enum EnumCopyReName
        MM_Copy
        MM_ReName
    End Enum

#End Region


#Region "FileDialogProcedure"

    ''' <summary>
    ''' MM_FileRead is 0 and MM_FileSave is 1, so an unset value means read.
    ''' </summary>
    Enum EnumFileReadOrSave
        MM_FileRead
        MM_FileSave
    End Enum

    ''' <summary>
    ''' Bit flags in the layout of the Windows shell ASSOCF values, meant to be combined with Or.
    ''' Init_ByExeName and Open_ByExeName share &amp;H2, so they are the same bit and cannot be told
    ''' apart once stored.
    ''' </summary>
    Private Enum AssocF As Integer
        None = &H0
        Init_NoRemapCLSID = &H1
        Init_ByExeName = &H2
        Open_ByExeName = &H2
        Init_DefaultToStar = &H4
        Init_DefaultToFolder = &H8
        NoUserSettings = &H10
        NoTruncate = &H20
        Verify = &H40
        RemapRunDll = &H80
        NoFixUps = &H100
        IgnoreBaseClass = &H200
        Init_IgnoreUnknown = &H400
        Init_FixedProgId = &H800
        IsProtocol = &H1000
        InitForFile = &H2000
    End Enum

    ''' <summary>
    ''' Numbering starts at 1 and each later member adds one, so Executable is 2 and Max is 20;
    ''' inserting or reordering a member would shift every value after it away from the shell
    ''' ASSOCSTR numbering.
    ''' </summary>
    Private Enum AssocStr As Integer ' typedef int ASSOCSTR
        Command = 1
        Executable
        FriendlyDocName
        FriendlyAppName
        NoOpen
        ShellNewValue
        DDECommand
        DDEIfExec
        DDEApplication
        DDETopic
        InfoTip
        QuickTip
        TileInfo
        ContentType
        DefaultIcon
        ShellExtension
        DropTarget
        DelegateExecute
        SupportedUriProtocols
        Max
    End Enum


#End Region

#Region "ShowDialogResult"

    ''' <summary>
    ''' Values follow declared order, not the order of the notes: MM_OverWrite 0, MM_No 1,
    ''' MM_AllOverWrite 2, MM_AllNo 3. Any code that stores or compares these as numbers depends on
    ''' that order, and an unset variable reads as MM_OverWrite.
    ''' </summary>
    Enum EnumOverWriteReturnKind
        'No : 덮어쓰지않는다(덮어쓰기안함) 버튼
        'OverWrite: 현 번행을 덮어쓴다. 버튼
        'AllNo: 모두 덮어씌우기를 취소한다 버튼
        'AllOverWrite: 모두 덮어쓴다  버튼
        MM_OverWrite
        MM_No
        MM_AllOverWrite
        MM_AllNo

    End Enum

#End Region


End Module
End Namespace
