' Stores an electronic blackboard's settings as plain fields behind read/write properties; no
' setter checks its value or has side effects, so whoever fills a board must supply values in
' range. Row data is kept in five parallel string arrays sized by mBKBoard.BKRowNum and addressed
' by a zero-based row index, and the constructor fills each element with an empty string. The
' board's drawing objects are tracked as two parallel arrays, kind and number, that grow together
' when an index at or past MemberNum is written and are released by DeleteMember.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
''' <summary>
''' An electronic blackboard (電子小黒板): its style, seven rows of items and contents, a free
''' section, fonts, colours, its place on the picture, and the drawing objects it is made of. It is
''' held by the cClipPic that shows it (cClipPic.m_cBKBoard).
''' </summary>
Class cBKBoard

    ''' <summary>
    ''' ClassName returns this fixed string; nothing in the class changes it.
    ''' </summary>
    Private m_ClassName As String = "cBKBoard"

    Public ReadOnly Property ClassName() As String
        Get
            Return m_ClassName
        End Get
    End Property

    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so a board whose style was never set still
    ''' reads back a string.
    ''' </summary>
    Private m_StyleName As String = String.Empty
    Public Property StyleName() As String
        Get
            Return m_StyleName
        End Get
        Set(ByVal Value As String)
            m_StyleName = Value
        End Set
    End Property

    ''' <summary>
    ''' This and the other ...Index properties hold a position in some list of choices as a bare
    ''' Integer. The setter accepts any value, negatives included, so range checks belong wherever
    ''' the index is used.
    ''' </summary>
    Private m_RatioIndex As Integer = 0
    Public Property RatioIndex() As Integer
        Get
            Return m_RatioIndex
        End Get
        Set(ByVal Value As Integer)
            m_RatioIndex = Value
        End Set
    End Property

    Private m_WidthIndex As Integer = 0
    Public Property WidthIndex() As Integer
        Get
            Return m_WidthIndex
        End Get
        Set(ByVal Value As Integer)
            m_WidthIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Colours are kept as indices, not as Color values. This holds for BackColorIndex,
    ''' LineColorIndex and each font colour index below, and all of them start at 0.
    ''' </summary>
    Private m_BackColorIndex As Integer = 0
    Public Property BackColorIndex() As Integer
        Get
            Return m_BackColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_BackColorIndex = Value
        End Set
    End Property

    Private m_LineColorIndex As Integer = 0
    Public Property LineColorIndex() As Integer
        Get
            Return m_LineColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_LineColorIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Outer and inner line weights are stored separately, each as an index starting at 0.
    ''' </summary>
    Private m_OuterLineWeightIndex As Integer = 0
    Public Property OuterLineWeightIndex() As Integer
        Get
            Return m_OuterLineWeightIndex
        End Get
        Set(ByVal Value As Integer)
            m_OuterLineWeightIndex = Value
        End Set
    End Property

    Private m_InnerLineWeightIndex As Integer = 0
    Public Property InnerLineWeightIndex() As Integer
        Get
            Return m_InnerLineWeightIndex
        End Get
        Set(ByVal Value As Integer)
            m_InnerLineWeightIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' The shade switch and its location are independent. ShadeLocationIndex keeps its value while
    ''' AddShade is False.
    ''' </summary>
    Private m_AddShade As Boolean = False
    Public Property AddShade() As Boolean
        Get
            Return m_AddShade
        End Get
        Set(ByVal Value As Boolean)
            m_AddShade = Value
        End Set
    End Property

    Private m_ShadeLocationIndex As Integer = 0
    Public Property ShadeLocationIndex() As Integer
        Get
            Return m_ShadeLocationIndex
        End Get
        Set(ByVal Value As Integer)
            m_ShadeLocationIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Font names are stored as Integer indices, not as family-name strings. Item, content and
    ''' free-section text each have their own name, bold flag, size index and colour index, all
    ''' starting at 0 or False.
    ''' </summary>
    Private m_ItemFontName As Integer = 0
    Public Property ItemFontName() As Integer
        Get
            Return m_ItemFontName
        End Get
        Set(ByVal Value As Integer)
            m_ItemFontName = Value
        End Set
    End Property

    Private m_ItemFontBold As Boolean = False
    Public Property ItemFontBold() As Boolean
        Get
            Return m_ItemFontBold
        End Get
        Set(ByVal Value As Boolean)
            m_ItemFontBold = Value
        End Set
    End Property

    Private m_ItemFontSizeIndex As Integer = 0
    Public Property ItemFontSizeIndex() As Integer
        Get
            Return m_ItemFontSizeIndex
        End Get
        Set(ByVal Value As Integer)
            m_ItemFontSizeIndex = Value
        End Set
    End Property

    Private m_ItemFontColorIndex As Integer = 0
    Public Property ItemFontColorIndex() As Integer
        Get
            Return m_ItemFontColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_ItemFontColorIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Item text starts centred, while content and free-section text start left-aligned (mm_hLeft).
    ''' </summary>
    Private m_BKItemAlignH As mObjectCommon.nAlignH = mObjectCommon.nAlignH.mm_Center
    Public Property BKItemAlignH() As mObjectCommon.nAlignH
        Get
            Return m_BKItemAlignH
        End Get
        Set(ByVal Value As mObjectCommon.nAlignH)
            m_BKItemAlignH = Value
        End Set
    End Property

    ''' <summary>
    ''' Item1Adjust and Item2Adjust are plain integers that start at 0; any value is stored as
    ''' given.
    ''' </summary>
    Private m_Item1Adjust As Integer = 0
    Public Property Item1Adjust() As Integer
        Get
            Return m_Item1Adjust
        End Get
        Set(ByVal Value As Integer)
            m_Item1Adjust = Value
        End Set
    End Property

    Private m_Item2Adjust As Integer = 0
    Public Property Item2Adjust() As Integer
        Get
            Return m_Item2Adjust
        End Get
        Set(ByVal Value As Integer)
            m_Item2Adjust = Value
        End Set
    End Property

    Private m_ContentFontName As Integer = 0
    Public Property ContentFontName() As Integer
        Get
            Return m_ContentFontName
        End Get
        Set(ByVal Value As Integer)
            m_ContentFontName = Value
        End Set
    End Property

    Private m_ContentFontBold As Boolean = False
    Public Property ContentFontBold() As Boolean
        Get
            Return m_ContentFontBold
        End Get
        Set(ByVal Value As Boolean)
            m_ContentFontBold = Value
        End Set
    End Property

    Private m_ContentFontSizeIndex As Integer = 0
    Public Property ContentFontSizeIndex() As Integer
        Get
            Return m_ContentFontSizeIndex
        End Get
        Set(ByVal Value As Integer)
            m_ContentFontSizeIndex = Value
        End Set
    End Property

    Private m_ContentFontColorIndex As Integer = 0
    Public Property ContentFontColorIndex() As Integer
        Get
            Return m_ContentFontColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_ContentFontColorIndex = Value
        End Set
    End Property

    Private m_BKContentAlignH As mObjectCommon.nAlignH = mObjectCommon.nAlignH.mm_hLeft
    Public Property BKContentAlignH() As mObjectCommon.nAlignH
        Get
            Return m_BKContentAlignH
        End Get
        Set(ByVal Value As mObjectCommon.nAlignH)
            m_BKContentAlignH = Value
        End Set
    End Property

    Private m_FreeSectionFontName As Integer = 0
    Public Property FreeSectionFontName() As Integer
        Get
            Return m_FreeSectionFontName
        End Get
        Set(ByVal Value As Integer)
            m_FreeSectionFontName = Value
        End Set
    End Property

    Private m_FreeSectionFontBold As Boolean = False
    Public Property FreeSectionFontBold() As Boolean
        Get
            Return m_FreeSectionFontBold
        End Get
        Set(ByVal Value As Boolean)
            m_FreeSectionFontBold = Value
        End Set
    End Property

    Private m_FreeSectionFontSizeIndex As Integer = 0
    Public Property FreeSectionFontSizeIndex() As Integer
        Get
            Return m_FreeSectionFontSizeIndex
        End Get
        Set(ByVal Value As Integer)
            m_FreeSectionFontSizeIndex = Value
        End Set
    End Property

    Private m_FreeSectionFontColorIndex As Integer = 0
    Public Property FreeSectionFontColorIndex() As Integer
        Get
            Return m_FreeSectionFontColorIndex
        End Get
        Set(ByVal Value As Integer)
            m_FreeSectionFontColorIndex = Value
        End Set
    End Property

    Private m_FreeSectionAlignH As mObjectCommon.nAlignH = mObjectCommon.nAlignH.mm_hLeft
    Public Property FreeSectionAlignH() As mObjectCommon.nAlignH
        Get
            Return m_FreeSectionAlignH
        End Get
        Set(ByVal Value As mObjectCommon.nAlignH)
            m_FreeSectionAlignH = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the free section has a vertical alignment; it starts at mm_vUp.
    ''' </summary>
    Private m_FreeSectionAlignV As mObjectCommon.nAlignV = mObjectCommon.nAlignV.mm_vUp
    Public Property FreeSectionAlignV() As mObjectCommon.nAlignV
        Get
            Return m_FreeSectionAlignV
        End Get
        Set(ByVal Value As mObjectCommon.nAlignV)
            m_FreeSectionAlignV = Value
        End Set
    End Property

    Private m_FreeSectionULine As Boolean = False
    Public Property FreeSectionULine() As Boolean
        Get
            Return m_FreeSectionULine
        End Get
        Set(ByVal Value As Boolean)
            m_FreeSectionULine = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts empty rather than Nothing. The setter stores whatever it receives, so Nothing can
    ''' still be written in later.
    ''' </summary>
    Private m_FreeSectionText As String = String.Empty
    Public Property FreeSectionText() As String
        Get
            Return m_FreeSectionText
        End Get
        Set(ByVal Value As String)
            m_FreeSectionText = Value
        End Set
    End Property

    ''' <summary>
    ''' The place on the picture is held as two integers, LocationIndex and LocationOffset, both
    ''' starting at 0.
    ''' </summary>
    Private m_LocationIndex As Integer = 0
    Public Property LocationIndex() As Integer
        Get
            Return m_LocationIndex
        End Get
        Set(ByVal Value As Integer)
            m_LocationIndex = Value
        End Set
    End Property

    Private m_LocationOffset As Integer = 0
    Public Property LocationOffset() As Integer
        Get
            Return m_LocationOffset
        End Get
        Set(ByVal Value As Integer)
            m_LocationOffset = Value
        End Set
    End Property

    ''' <summary>
    ''' Indent of the free section as an integer starting at 0; it is not tied to any alignment
    ''' setting.
    ''' </summary>
    Private m_FreeSectionIndent As Integer = 0
    Public Property FreeSectionIndent() As Integer
        Get
            Return m_FreeSectionIndent
        End Get
        Set(ByVal Value As Integer)
            m_FreeSectionIndent = Value
        End Set
    End Property

    ''' <summary>
    ''' The seven rows of the board: each row's design (which item and content layout it uses),
    ''' its two item names and its two contents. RowDesign, Design, SelectedItemArray and
    ''' LineLocation are names for the same row designs; RowDesign is the default property.
    ''' </summary>
    Private m_RowDesign(mBKBoard.BKRowNum - 1) As String
    ''' <summary>
    ''' Parallel to m_RowDesign: element i of each of these arrays belongs to row i, and all are
    ''' sized when the object is created.
    ''' </summary>
    Private m_RowItem1ListString(mBKBoard.BKRowNum - 1) As String
    Private m_RowItem2ListString(mBKBoard.BKRowNum - 1) As String
    Private m_RowContents1(mBKBoard.BKRowNum - 1) As String
    Private m_RowContents2(mBKBoard.BKRowNum - 1) As String

    ''' <summary>
    ''' After sizing, every array element is Nothing. The loop replaces each one with an empty
    ''' string, so a getter for a row that was never set returns an empty string instead of Nothing.
    ''' </summary>
    Public Sub New()
        Dim i As Integer
        For i = 0 To mBKBoard.BKRowNum - 1
            m_RowDesign(i) = String.Empty
            m_RowItem1ListString(i) = String.Empty
            m_RowItem2ListString(i) = String.Empty
            m_RowContents1(i) = String.Empty
            m_RowContents2(i) = String.Empty
        Next i
    End Sub

    ''' <summary>
    ''' Index must be 0 to BKRowNum - 1; any other value throws IndexOutOfRangeException from the
    ''' array. Because this is the default property, board(i) reads and writes the same slot.
    ''' </summary>
    Default Public Property RowDesign(ByVal Index As Integer) As String
        Get
            Return m_RowDesign(Index)
        End Get
        Set(ByVal Value As String)
            m_RowDesign(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares storage with RowDesign, so writing Design(i) also changes SelectedItemArray(i) and
    ''' LineLocation(i).
    ''' </summary>
    Public Property Design(ByVal Index As Integer) As String
        Get
            Return m_RowDesign(Index)
        End Get
        Set(ByVal Value As String)
            m_RowDesign(Index) = Value
        End Set
    End Property

    Public Property SelectedItemArray(ByVal Index As Integer) As String
        Get
            Return m_RowDesign(Index)
        End Get
        Set(ByVal Value As String)
            m_RowDesign(Index) = Value
        End Set
    End Property

    Public Property LineLocation(ByVal Index As Integer) As String
        Get
            Return m_RowDesign(Index)
        End Get
        Set(ByVal Value As String)
            m_RowDesign(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The item and content properties have no aliases. Each getter throws for an index outside 0
    ''' to BKRowNum - 1.
    ''' </summary>
    Public Property RowItem1ListString(ByVal Index As Integer) As String
        Get
            Return m_RowItem1ListString(Index)
        End Get
        Set(ByVal Value As String)
            m_RowItem1ListString(Index) = Value
        End Set
    End Property

    Public Property RowItem2ListString(ByVal Index As Integer) As String
        Get
            Return m_RowItem2ListString(Index)
        End Get
        Set(ByVal Value As String)
            m_RowItem2ListString(Index) = Value
        End Set
    End Property

    Public Property RowContents1(ByVal Index As Integer) As String
        Get
            Return m_RowContents1(Index)
        End Get
        Set(ByVal Value As String)
            m_RowContents1(Index) = Value
        End Set
    End Property

    Public Property RowContents2(ByVal Index As Integer) As String
        Get
            Return m_RowContents2(Index)
        End Get
        Set(ByVal Value As String)
            m_RowContents2(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' The drawing objects that make up the board (its text boxes, lines and the like), as pairs of
    ''' object kind and object number matched by index. Writing index MemberNum appends a member.
    ''' </summary>
    Private m_MemberClass() As mObjectCommon.EnumObjectSelect
    ''' <summary>
    ''' Kept the same length as m_MemberClass by both setters, so element i of each array describes
    ''' member i.
    ''' </summary>
    Private m_MemberObjNum() As Integer
    ''' <summary>
    ''' Number of members and also the next free index. It equals the arrays' length after any write
    ''' and is 0 after DeleteMember.
    ''' </summary>
    Private m_MemberNum As Integer = 0

    Public ReadOnly Property MemberNum() As Integer
        Get
            Return m_MemberNum
        End Get
    End Property

    ''' <summary>
    ''' Before the first write the arrays are Nothing, and the getter throws for any index at or
    ''' past MemberNum. Example: with MemberNum 2, setting index 4 grows both arrays to length 5 and
    ''' MemberNum to 5, leaving indexes 2 and 3 at their default of 0.
    ''' </summary>
    Public Property MemberClass(ByVal Index As Integer) As mObjectCommon.EnumObjectSelect
        Get
            Return m_MemberClass(Index)
        End Get
        Set(ByVal Value As mObjectCommon.EnumObjectSelect)
            ' Growing both arrays here, not only this one, keeps MemberObjNum readable for every
            ' index below MemberNum.
            If Index >= m_MemberNum Then
                ReDim Preserve m_MemberClass(Index)
                ReDim Preserve m_MemberObjNum(Index)
                m_MemberNum = Index + 1
            End If
            m_MemberClass(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Mirrors MemberClass, so a member's kind and number can be set in either order with the same
    ''' result.
    ''' </summary>
    Public Property MemberObjNum(ByVal Index As Integer) As Integer
        Get
            Return m_MemberObjNum(Index)
        End Get
        Set(ByVal Value As Integer)
            If Index >= m_MemberNum Then
                ReDim Preserve m_MemberClass(Index)
                ReDim Preserve m_MemberObjNum(Index)
                m_MemberNum = Index + 1
            End If
            m_MemberObjNum(Index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Erase sets both arrays to Nothing. The next setter call then rebuilds them from scratch,
    ''' since ReDim Preserve accepts a Nothing array.
    ''' </summary>
    Public Sub DeleteMember()
        Erase m_MemberClass
        Erase m_MemberObjNum
        m_MemberNum = 0
    End Sub

End Class
End Namespace
