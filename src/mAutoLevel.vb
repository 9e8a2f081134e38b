' Performs automatic level correction for pictures from an album, a thumbnail folder, or a single
' bitmap held by the comment-info or picture-edit window. DoAutoLevel drives the sequence. A
' wizard picks the conditions, then DoLevelAnalyze runs WPSP補正値計算 on each picture to fill the
' shared m_LevelCorrectInfoArray. GetAutoLevelCorrectResult tallies the kinds, and after
' confirmation DoAutoLevelCorrect applies the stored values. Analysis builds a 256-bin histogram
' and fits a degree-12 polynomial to it with CalcKinji; GetUnderOver then derives a black point SP
' and white point WP, and ガンマ補正計算 derives gamma and contrast amounts, all steered by
' m_LevelCorrectCondition. Dialog results come back through cDrawPicture.m_ReturnDialog, and the
' single-bitmap case keeps its working copy in emhBitmap across these calls.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Module mAutoLevel
	
	''' <summary>
	''' Thresholds that every analysis and correction step reads from m_LevelCorrectCondition;
	''' GetUnderOver scales the percentages below against the peak of the histogram or of its fitted
	''' curve.
	''' </summary>
	Public Structure LevelCorrectCondition
		Dim strTitle As String '条件初期化、保存時のタイトル
		''' <summary>
		''' Bins above this count are clipped to it in both GetUnderOver and ガンマ補正計算; 0 or a
		''' negative value leaves the histogram unclipped.
		''' </summary>
		Dim PeakCutValue As Integer '最頻値カット値 1カットなしにする
		''' <summary>
		''' ValidMinBrightness..ValidMaxBrightness is the bin range kmin..kmax for GetUnderOver and
		''' CalcKinji. It must lie inside 0..255 and span at least 14 bins, because CalcKinji sizes
		''' its matrices by the bin count but indexes them up to column 14.
		''' </summary>
		Dim ValidMinBrightness As Integer '有効明るさ範囲  31> 0（下限）
		Dim ValidMaxBrightness As Integer '有効明るさ範囲  215 <255（上限）
		''' <summary>
		''' UnderHan limits the run of low bins walked down from the top of the range, which gives
		''' WP. OverHan limits the run walked up from the bottom, which gives SP. CurveHan caps the
		''' value at a candidate turning point.
		''' </summary>
		Dim UnderHan As Single '下ヒストグラムはんいてき（パーセント）
		Dim OverHan As Single '上ヒストグラムはんいてき（パーセント）
		Dim CurveHan As Single '変曲点範囲的（パーセント）
		''' <summary>
		''' Minimum ratio of the count at or below a bin to the count above it for that bin to
		''' qualify as a turning point.
		''' </summary>
		Dim Areahan As Single '集積比率範囲的
		''' <summary>
		''' A WP at or above MaxBrightLevel and an SP at or below MinBrightLevel mean no level
		''' change on that side; SetLevelCorrectInfo and DoAutoLevelCorrect both test these bounds.
		''' </summary>
		Dim MaxBrightLevel As Integer '補正なしとする最大明るさレベル　255
		Dim MinBrightLevel As Integer '補正なしとする最小のSP値　0
		Dim SubHantei As EnumSubHantei 'ヒストグラムの補正範囲を求める方法
		'ガンマ補正条件
		Dim GammaValidMinBrightness As Integer
		''' <summary>
		''' GammaValidMin..Max is the bin range over which ガンマ補正計算 averages brightness; the average
		''' is divided by the range width to give Kh.
		''' </summary>
		Dim GammaValidMaxBrightness As Integer
		''' <summary>
		''' Kh above this threshold gives rh = 0. At the threshold rh is 20, and it moves linearly
		''' to GammaCorrectMaxvalue at Kh = 0.25.
		''' </summary>
		Dim GammaHanThreshold As Single
		''' <summary>
		''' Rounded to an integer and clamped to 1..100 in ガンマ補正計算.
		''' </summary>
		Dim GammaCorrectMaxvalue As Single
		''' <summary>
		''' Divisor that turns rh into the contrast amount Ch, clamped to 1..10.
		''' </summary>
		Dim GammaContrastCorrectRatio As Single
		''' <summary>
		''' Gamma and contrast are applied only when the absolute value of rh exceeds this level.
		''' </summary>
		Dim GammaMinCorrectLevel As Integer
		''' <summary>
		''' When off, GetUnderOver leaves SP at 0 and WP at 255. When gamma is off, rh, Ch and Kh
		''' stay 0.
		''' </summary>
		Dim FlagDoAutoLevelCorrect As Boolean 'レベル補正を行うか
		Dim FlagDoGammaCorrect As Boolean 'ガンマ補正を行うか
	End Structure
	
	''' <summary>
	''' Chooses whether GetUnderOver compares the fitted curve (MM_TheoryValue) or the clipped
	''' histogram count (MM_RealValue) with the CurveHan threshold at a turning point of the fitted
	''' curve.
	''' </summary>
	Public Enum EnumSubHantei
		MM_TheoryValue '理論値を求めた後に変曲点が条件に合っているか判断する
		MM_RealValue '実数値が変曲点の条件に合っているか判断した上で求めた理論値を求める
	End Enum
	
	''' <summary>
	''' One analysis result per picture, filled by WPSP補正値計算 and SetLevelCorrectInfo and read again
	''' when correcting.
	''' </summary>
	Public Structure LevelCorrectInfo
		''' <summary>
		''' Album group index used to find the group's temp data folder; thumbnail entries get -1
		''' and single-bitmap entries keep the default 0.
		''' </summary>
		Dim tmpTabIndex As Integer
		''' <summary>
		''' Position of the picture in its album group, passed to ViewSaveOverWrite when the
		''' corrected picture is saved.
		''' </summary>
		Dim PicNum As Integer
		Dim strFileName As String
		Dim GroupName As String
		Dim LevelCorrectKind As EnumLevelCorrectKind
		''' <summary>
		''' White and black points from GetUnderOver; 255 and 0 mean no level change.
		''' </summary>
		Dim WP As Integer
		Dim SP As Integer
		''' <summary>
		''' rh is the gamma amount, Ch the contrast amount and Kh the normalised mean brightness
		''' from ガンマ補正計算.
		''' </summary>
		Dim rh As Integer
		Dim Ch As Integer
		Dim Kh As Single
	End Structure
	''' <summary>
	''' Result classes set by SetLevelCorrectInfo; RetCorrectKindString turns them into labels.
	''' </summary>
	Public Enum EnumLevelCorrectKind
		MM_None
		MM_BlackUnderExposure
		MM_WhiteOverExposure
		MM_Both
	End Enum
	
	Public Enum EnumLevelCorrectConditionAB
		MM_A
		MM_B
	End Enum
	
	''' <summary>
	''' Scope of the analysis: selected pictures, the current group, or every album group.
	''' </summary>
	Public Enum EnumTargetPic
		MM_SelectedPic
		MM_ThisGroupPic
		MM_AllGroupPic
	End Enum
	
	''' <summary>
	''' Scope used by DoLevelAnalyze; it passes this scope to GetTotalTargetPicNum to get its
	''' progress total.
	''' </summary>
	Public m_TargetPicForAutoLevelCorrect As EnumTargetPic
	Public m_TotalTargetPicNum As Integer
	''' <summary>
	''' Shared result list: DoLevelAnalyze erases and refills it, CopyThumbNailPic may reset entries
	''' to MM_None, and DoAutoLevelCorrect walks it in order.
	''' </summary>
	Public m_LevelCorrectInfoArray() As LevelCorrectInfo
	Public Const m_AutoLevelCorrectFileName As String = "AutoLevelCorrectFile.ini"
	Public Const m_AutoLevelCorrectHeaderName As String = "フォトマスターII全自動レベル補正"
	''' <summary>
	''' Starts on condition set B; m_LevelCorrectCondition is the set that every calculation
	''' actually reads.
	''' </summary>
	Public m_LevelCorrectConditionAB As EnumLevelCorrectConditionAB = EnumLevelCorrectConditionAB.MM_B
	Public m_LevelCorrectCondition As LevelCorrectCondition
	Public m_LevelCorrectConditionA As LevelCorrectCondition
	Public m_LevelCorrectConditionB As LevelCorrectCondition
	''' <summary>
	''' Polynomial degree for CalcKinji; GetUnderOver evaluates coefficients 0 through this value,
	''' so fofx holds 13 entries.
	''' </summary>
	Public Const m_Dimension As Integer = 12
	Public Const m_AutoLevelCorrectHeaderA As String = "条件A"
	Public Const m_AutoLevelCorrectHeaderB As String = "条件B"
	''' <summary>
	''' Bitmap handle with the working copy for the comment-info and edit-window sources; 0 means
	''' none. Analysis copies it again, and correction alters it and hands it to the window.
	''' </summary>
	Private emhBitmap As Integer
	''' <summary>
	''' Subfolder of the thumbnail folder that CopyThumbNailPic copies originals into.
	''' </summary>
	Public m_AutoLevelCorrectThumbNailMoveFolderName As String = "original_photo"
	Public m_FlagCopyOrgThumbNailPic As Boolean = False 'サムネイル欄補正時に原画像を保存フォルダへコピーする場合true
	''' <summary>
	''' Where the pictures come from; nearly every method branches on it.
	''' </summary>
	Public m_AutoLevelCorrectTargetPic As cPublicVar.PicFromWhere
	
	'---------------------------------------------------------------------------------------
	' Procedure : AutoLevelConditionChangeNotice
	' Created   : 08/23/2014
	' Memo      : コンディション変更を知らせるメッセージ表示
	'---------------------------------------------------------------------------------------
	Public Function AutoLevelConditionChangeNotice() As Boolean
		
		' Returns False only when the notice dialog leaves Cancel in cDrawPicture.m_ReturnDialog;
		' the forms report through that shared field, and the ShowDialog return value is not read.
		Call cAPIFunctions.MessageBeep(cAPIFunctions.MB_ICONEXCLAMATION)
		frmAutoLevelConditionChangeNotice.ShowDialog()
		If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
			Return False
		Else
			' Processes pending window messages before the caller continues.
			System.Windows.Forms.Application.DoEvents()
			Return True
		End If
	End Function
	
	'----------------------------------------------------------------------------------------------
	' Procedure : RetCorrectKindString
	' Created   : 01/29/2008
	'----------------------------------------------------------------------------------------------
	Public Function RetCorrectKindString(ByVal tmpLevelCorrectKind As EnumLevelCorrectKind) As String
		
		' Maps a kind to its display label; a value outside the four kinds gives an empty string.
		Select Case tmpLevelCorrectKind
			Case EnumLevelCorrectKind.MM_None
				Return "補正なし"
			Case EnumLevelCorrectKind.MM_BlackUnderExposure
				Return "黒潰れ"
			Case EnumLevelCorrectKind.MM_WhiteOverExposure
				Return "白とび"
			Case EnumLevelCorrectKind.MM_Both
				Return "両補正"
			Case Else
				Return String.Empty
		End Select
	End Function
	
	'---------------------------------------------------------------------------------------
	' Procedure : DoAutoLevel
	' Created   : 02/11/2011
	'---------------------------------------------------------------------------------------
	Public Sub DoAutoLevel(ByVal frm As System.Windows.Forms.Form)
		
		' Runs the whole user flow and manages emhBitmap for the single-bitmap sources. Cancel, an
		' empty analysis and a failed or broken-off correction delete the working copy and reset
		' it to 0. The label DoLevelCorrectCondition lets a Retry from a later dialog reopen the
		' wizard with the same copy.
		Dim WhiteOverExposureKosu As Integer
		Dim BlackUnderExposureKosu As Integer
		Dim NoCorrectKosu As Integer
		Dim BothCorrectKosu As Integer
		Dim TotalPicNum As Integer
		
		' Album source: stops when no group holds a picture; this check counts all groups,
		' whatever scope is picked later.
		If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
			TotalPicNum = GetTotalTargetPicNum(EnumTargetPic.MM_AllGroupPic)
			If TotalPicNum = 0 Then
				System.Windows.Forms.MessageBox.Show("すべてのグループに写真がありません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
				Exit Sub
			End If
		ElseIf m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Thumbnail Then 
			If Thumbnail.intFileKen = 0 Then
				System.Windows.Forms.MessageBox.Show("サムネイル欄には写真がありません。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
				Exit Sub
			End If
		ElseIf m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Then 
			' Single-bitmap sources work on a copy of the window's bitmap, so the displayed
			' picture stays untouched until correction hands a result back; a 0 handle ends the
			' run.
			emhBitmap = mObjectCommon.CopyBitmap(CommentInfo.GethBitmap)
			If emhBitmap = 0 Then
				Exit Sub
			End If
		Else
			emhBitmap = mObjectCommon.CopyBitmap(frmThumbNailPicEdit.GethBitmap)
			If emhBitmap = 0 Then
				Exit Sub
			End If
		End If
		
DoLevelCorrectCondition: 
		'条件A、Bを選択
		frmAutoLevelCorrectWizard.ShowDialog(frm)
		' Cancel in the wizard deletes the working copy and leaves.
		If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then
			If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Or m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit Then
				If emhBitmap Then
					cAPIFunctions.DeleteObject(emhBitmap)
					emhBitmap = 0
				End If
			End If
			Exit Sub
		Else
			System.Windows.Forms.Application.DoEvents()
			' False means there was no selection or the user broke off; the partial results are
			' erased.
			If DoLevelAnalyze = False Then
				'補正針適用枚数0
				Erase m_LevelCorrectInfoArray
				If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Or m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit Then
					If emhBitmap Then
						cAPIFunctions.DeleteObject(emhBitmap)
						emhBitmap = 0
					End If
				End If
				Exit Sub
			Else
				'解析結果の表示  サムネイル写真情報書き換え
				Call GetAutoLevelCorrectResult(m_LevelCorrectInfoArray, NoCorrectKosu, BlackUnderExposureKosu, WhiteOverExposureKosu, BothCorrectKosu)
				If BlackUnderExposureKosu = 0 And WhiteOverExposureKosu = 0 And BothCorrectKosu = 0 Then
					'補正対象データなし
					frmAutoLevelNoCorrect.ShowDialog(frm)
					' Retry reopens the wizard for other conditions on the same pictures. Cancel
					' frees the copy and leaves silently. Any other result frees it and still
					' shows the completion message.
					If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
						GoTo DoLevelCorrectCondition
					ElseIf cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then 
						If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Or m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit Then
							If emhBitmap Then
								cAPIFunctions.DeleteObject(emhBitmap)
								emhBitmap = 0
							End If
						End If
						Exit Sub
					Else
						If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Or m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit Then
							If emhBitmap Then
								cAPIFunctions.DeleteObject(emhBitmap)
								emhBitmap = 0
							End If
						End If
						GoTo End_Renamed
					End If
				Else
					' Confirmation dialog; on OK the originals may be copied first, then the
					' correction runs.
					frmAutoLevelCorrect.ShowDialog(frm)
					If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.OK Then
						System.Windows.Forms.Application.DoEvents()
						' Originals are copied only for the thumbnail source, and before any
						' picture is overwritten.
						If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Thumbnail AndAlso m_FlagCopyOrgThumbNailPic = True Then
							'原画像を保存フォルダへコピー
							CopyThumbNailPic()
							System.Windows.Forms.Application.DoEvents()
						End If
						' True means the list was processed to the end. False means an unusable
						' folder or a user break; the working copy is then freed and the
						' completion message is skipped.
						If DoAutoLevelCorrect() = True Then
							GoTo End_Renamed
						End If
						If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Or m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit Then
							If emhBitmap Then
								cAPIFunctions.DeleteObject(emhBitmap)
								emhBitmap = 0
							End If
						End If
						Exit Sub
					End If
				End If
			End If
		End If
		
		' Reached when the confirmation dialog did not return OK. Retry reopens the wizard, Cancel
		' frees the copy and leaves, and any other result falls through to the completion message.
		If cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Retry Then
			GoTo DoLevelCorrectCondition
		ElseIf cDrawPicture.m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel Then 
			If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Or m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit Then
				If emhBitmap Then
					cAPIFunctions.DeleteObject(emhBitmap)
					emhBitmap = 0
				End If
			End If
			Exit Sub
		End If
		
End_Renamed: 
		MessageBox.Show("補正を完了しました。", "おまかせ自動レベル補正", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
	End Sub
	
	''' <summary>
	''' Copies each picture marked for correction into original_photo under mstrPath. An existing
	''' copy is kept, so repeated runs keep the first saved original. A picture whose copy fails is left uncorrected, and
	''' progress counts every entry, including skipped ones.
	''' </summary>
	Private Sub CopyThumbNailPic()
		
		Dim FileNameExt As String
		Dim SrcFilePath As String
		Dim DstFilePath As String
		Dim ThumbNailMoveFolderPath As String
		Dim KosuMax As Integer
		Dim i As Integer
		
		' Paths here are built by plain concatenation with mstrPath and the file name.
		ThumbNailMoveFolderPath = cDrawPicture.mstrPath & m_AutoLevelCorrectThumbNailMoveFolderName & cPublicVar.m_strPathSeparatorChar
		' Progress denominator; with 4 entries, after the second the bar shows 50 and the label
		' 2/4.
		KosuMax = cDrawPicture.GetUbound(m_LevelCorrectInfoArray, 0) + 1
		cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_PicCopy
		frmProgressBar.Show(cAlbum1.m_AlbumForm)
		frmProgressBar.Refresh()
		
		For i = 0 To cDrawPicture.GetUbound(m_LevelCorrectInfoArray, 0)
			If m_LevelCorrectInfoArray(i).LevelCorrectKind <> EnumLevelCorrectKind.MM_None Then
				FileNameExt = m_LevelCorrectInfoArray(i).strFileName
				SrcFilePath = cDrawPicture.mstrPath & FileNameExt
				DstFilePath = ThumbNailMoveFolderPath & FileNameExt
				If My.Computer.FileSystem.FileExists(DstFilePath) = False Then
					Try
						' Overwrite is requested, but this call is reached only when no copy
						' exists yet.
						My.Computer.FileSystem.CopyFile(SrcFilePath, DstFilePath, True)
					Catch
						m_LevelCorrectInfoArray(i).LevelCorrectKind = EnumLevelCorrectKind.MM_None
					End Try
				End If
			End If
			frmProgressBar.ProgressBar1.Value = CType((((i + 1) / CSng(KosuMax)) * 100), Integer)
			frmProgressBar.Label1.Text = CType((i + 1), String) & "/" & CType(KosuMax, String)
			System.Windows.Forms.Application.DoEvents()
		Next 
		frmProgressBar.Close()
	End Sub
	
	''' <summary>
	''' Applies the analysed values: a linear level stretch from SP to WP, then gamma, then
	''' contrast, the order WPSP補正値計算 assumed when measuring rh. Single-bitmap sources change
	''' emhBitmap in place and push it to their window together with the previous bitmap. Album and
	''' thumbnail sources reload each file, correct it and write it back, under a progress bar the
	''' user can break. Returns False when the thumbnail folder is unusable or the user breaks off.
	''' </summary>
	Private Function DoAutoLevelCorrect() As Boolean
		
		Dim WPSPFlag As Integer
		Dim hBitmap2 As Integer
		Dim tmpTabIndex As Integer
		Dim tmpRet As Integer
		Dim Width As Integer
		Dim Height As Integer
		Dim BitCount As Integer
		Dim RgnRect As cAPIFunctions.RECTEx
		Dim DefBitmap As cPublicVar.BitmapEx
		Dim PointArray(0) As System.Drawing.Point
		Dim FromTabIndex As Integer
		Dim FromPos As Integer
		Dim ContrastHenkaritsu As Double
		Dim GammaHenkaritsu As Double
		Dim KosuMax As Integer
		Dim i As Integer
		Dim FileNameExt As String
		Dim SrcFilePath As String
		Dim DstFilePath As String
		Dim ThumbNailMoveFolderPath As String
		Dim FolderPath As String
		
		' Entries skipped as MM_None still count toward this progress total.
		KosuMax = cDrawPicture.GetUbound(m_LevelCorrectInfoArray, 0) + 1
		ThumbNailMoveFolderPath = cDrawPicture.mstrPath
		' For the thumbnail source the output folder is the picture folder itself. A trailing
		' separator is removed for the directory check and then added back, and corrected files
		' keep their names there.
		If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Thumbnail Then
			If ThumbNailMoveFolderPath <> String.Empty Then
				If ThumbNailMoveFolderPath.Substring(ThumbNailMoveFolderPath.Length - 1, 1) = cPublicVar.m_strPathSeparatorChar Then
					ThumbNailMoveFolderPath = ThumbNailMoveFolderPath.Substring(0, ThumbNailMoveFolderPath.Length - 1)
				End If
				If My.Computer.FileSystem.DirectoryExists(ThumbNailMoveFolderPath) = False Then
					Try
						My.Computer.FileSystem.CreateDirectory(ThumbNailMoveFolderPath)
					Catch
						Return False
					End Try
				End If
				ThumbNailMoveFolderPath = ThumbNailMoveFolderPath & cPublicVar.m_strPathSeparatorChar
			Else
				Return False
			End If
		End If
		
		WPSPFlag = False
		
		cAPIFunctions.SetRectEmpty(RgnRect)
		If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Or m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit Then
			If m_LevelCorrectInfoArray(0).LevelCorrectKind <> EnumLevelCorrectKind.MM_None Then
				' tmpTabIndex starts at 1 so the gamma step still runs when the level step is
				' skipped; when the level step runs, its return value decides.
				tmpTabIndex = 1
				' The level step needs level correction enabled and at least one side beyond its
				' bound; for example, SP 12 with MinBrightLevel 0 qualifies.
				If (m_LevelCorrectCondition.FlagDoAutoLevelCorrect = True AndAlso (m_LevelCorrectInfoArray(0).SP > m_LevelCorrectCondition.MinBrightLevel Or m_LevelCorrectInfoArray(0).WP < m_LevelCorrectCondition.MaxBrightLevel)) Then
					tmpTabIndex = cDrawPicture.AdjustLinearContrast(emhBitmap, m_LevelCorrectInfoArray(0).SP, m_LevelCorrectInfoArray(0).WP, RgnRect, FromTabIndex, PointArray(0), FromPos)
				End If
				If tmpTabIndex Then
					If m_LevelCorrectCondition.FlagDoGammaCorrect = True Then
						' Same rule as SetLevelCorrectInfo: gamma and contrast are applied only
						' when |rh| exceeds GammaMinCorrectLevel.
						If Math.Abs(m_LevelCorrectInfoArray(0).rh) > m_LevelCorrectCondition.GammaMinCorrectLevel Then
							' Gamma factor 0.5^(-rh/50): rh 50 gives 2, rh -50 gives 0.5 and rh 0
							' gives 1.
							GammaHenkaritsu = 0.5 ^ (CDbl((-m_LevelCorrectInfoArray(0).rh)) / 50)
							ContrastHenkaritsu = m_LevelCorrectInfoArray(0).Ch
							' Gamma first, then contrast, both applied to emhBitmap itself.
							hBitmap2 = cDrawPicture.AdjustGamma(emhBitmap, GammaHenkaritsu, RgnRect, FromTabIndex, PointArray(0), FromPos)
							hBitmap2 = cDrawPicture.AdjustContrast(emhBitmap, ContrastHenkaritsu, RgnRect, FromTabIndex, PointArray(0), FromPos)
						End If
					End If
				End If
				' Reads the bitmap header into DefBitmap to get the width and height for
				' repainting.
				Call cAPIFunctions.GetBitmapObject(emhBitmap, System.Runtime.InteropServices.Marshal.SizeOf(GetType(cPublicVar.BitmapEx)), DefBitmap)
				Width = DefBitmap.bmWidth
				Height = DefBitmap.bmHeight
				If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Then
					' Stores the previous bitmap with a description, repaints, then installs the
					' corrected one; DoAutoLevel does not delete emhBitmap on this path.
					CommentInfo.SetPrePoshBitmap(CommentInfo.GethBitmap, emhBitmap, "おまかせ自動レベル補正(黒つぶれ、白とび)")
					Call CommentInfo.PicturePaint(emhBitmap, Width, Height)
					CommentInfo.SethBitmap(emhBitmap)
				Else
					frmThumbNailPicEdit.SetPrePoshBitmap(frmThumbNailPicEdit.GethBitmap, emhBitmap, "おまかせ自動レベル補正(黒つぶれ、白とび)")
					Call frmThumbNailPicEdit.PicturePaint(emhBitmap, Width, Height)
					frmThumbNailPicEdit.SethBitmap(emhBitmap)
				End If
				cPublicVar.m_FlagGasituChange = True
			Else
				' Nothing to correct, so the working copy is released here.
				cAPIFunctions.DeleteObject(emhBitmap)
				emhBitmap = 0
			End If
		Else
			cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_AutoLevelCorrect
			frmProgressBar.Show(cAlbum1.m_AlbumForm)
			frmProgressBar.Refresh()
			' Entries are processed in the order DoLevelAnalyze added them; MM_None entries are
			' skipped but still advance the progress.
			For i = 0 To cDrawPicture.GetUbound(m_LevelCorrectInfoArray, 0)
				If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
					If m_LevelCorrectInfoArray(i).LevelCorrectKind <> EnumLevelCorrectKind.MM_None Then
						' The stored group index picks the same temp folder the picture was read
						' from during analysis.
						FolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(m_LevelCorrectInfoArray(i).tmpTabIndex)
						SrcFilePath = FolderPath & m_LevelCorrectInfoArray(i).strFileName
						tmpTabIndex = cDrawPicture.DrawPic(SrcFilePath, hBitmap2, 0, 0, False, Height, Width, BitCount, False, False)
						' A picture that cannot be loaded is skipped, and Continue For also skips
						' its progress update and break check.
						If hBitmap2 = 0 Then Continue For
						tmpTabIndex = 1 '仮
						If (m_LevelCorrectCondition.FlagDoAutoLevelCorrect = True AndAlso (m_LevelCorrectInfoArray(i).SP > m_LevelCorrectCondition.MinBrightLevel Or m_LevelCorrectInfoArray(i).WP < m_LevelCorrectCondition.MaxBrightLevel)) Then
							tmpTabIndex = cDrawPicture.AdjustLinearContrast(hBitmap2, m_LevelCorrectInfoArray(i).SP, m_LevelCorrectInfoArray(i).WP, RgnRect, FromTabIndex, PointArray(0), FromPos)
						End If
						If tmpTabIndex Then
							If m_LevelCorrectCondition.FlagDoGammaCorrect = True Then
								If Math.Abs(m_LevelCorrectInfoArray(i).rh) > m_LevelCorrectCondition.GammaMinCorrectLevel Then
									GammaHenkaritsu = 0.5 ^ (CDbl((-m_LevelCorrectInfoArray(i).rh)) / 50)
									ContrastHenkaritsu = m_LevelCorrectInfoArray(i).Ch
									tmpRet = cDrawPicture.AdjustGamma(hBitmap2, GammaHenkaritsu, RgnRect, FromTabIndex, PointArray(0), FromPos)
									tmpRet = cDrawPicture.AdjustContrast(hBitmap2, ContrastHenkaritsu, RgnRect, FromTabIndex, PointArray(0), FromPos)
								End If
							End If
							' Writes the corrected bitmap back to slot PicNum of its group; this
							' runs only when the level step did not return 0.
							cDrawPicture.ViewSaveOverWrite(m_LevelCorrectInfoArray(i).tmpTabIndex, hBitmap2, m_LevelCorrectInfoArray(i).PicNum, True, True, False)
						End If
						cAPIFunctions.DeleteObject(hBitmap2)
					End If
				Else
					If m_LevelCorrectInfoArray(i).LevelCorrectKind <> EnumLevelCorrectKind.MM_None Then
						FolderPath = cDrawPicture.mstrPath
						SrcFilePath = FolderPath & m_LevelCorrectInfoArray(i).strFileName
						' The thumbnail path loads a prefixed temporary copy in the same folder
						' and saves the result under the original name. The copy is deleted
						' afterwards, also when loading fails.
						DstFilePath = FolderPath & "photomasterphotomaster_" & m_LevelCorrectInfoArray(i).strFileName
						cDrawPicture.DummyFileCopy(SrcFilePath, DstFilePath)
						FileNameExt = ThumbNailMoveFolderPath & m_LevelCorrectInfoArray(i).strFileName
						tmpTabIndex = cDrawPicture.DrawPic(DstFilePath, hBitmap2, 0, 0, False, Height, Width, BitCount, False, False)
						If hBitmap2 = 0 Then
							Try
								My.Computer.FileSystem.DeleteFile(DstFilePath)
							Catch
							End Try
							Continue For
						End If
						tmpTabIndex = 1
						If (m_LevelCorrectCondition.FlagDoAutoLevelCorrect = True AndAlso (m_LevelCorrectInfoArray(i).SP > m_LevelCorrectCondition.MinBrightLevel Or m_LevelCorrectInfoArray(i).WP < m_LevelCorrectCondition.MaxBrightLevel)) Then
							tmpTabIndex = cDrawPicture.AdjustLinearContrast(hBitmap2, m_LevelCorrectInfoArray(i).SP, m_LevelCorrectInfoArray(i).WP, RgnRect, FromTabIndex, PointArray(0), FromPos)
						End If
						If tmpTabIndex Then
							If m_LevelCorrectCondition.FlagDoGammaCorrect = True Then
								If Math.Abs(m_LevelCorrectInfoArray(i).rh) > m_LevelCorrectCondition.GammaMinCorrectLevel Then
									GammaHenkaritsu = 0.5 ^ (CDbl((-m_LevelCorrectInfoArray(i).rh)) / 50)
									ContrastHenkaritsu = m_LevelCorrectInfoArray(i).Ch
									tmpRet = cDrawPicture.AdjustGamma(hBitmap2, GammaHenkaritsu, RgnRect, FromTabIndex, PointArray(0), FromPos)
									tmpRet = cDrawPicture.AdjustContrast(hBitmap2, ContrastHenkaritsu, RgnRect, FromTabIndex, PointArray(0), FromPos)
								End If
							End If
							' FileNameExt is the original file's path in the output folder, and
							' the temporary copy is passed as the second path.
							cAlbum1.SavehBitmap(hBitmap2, FileNameExt, DstFilePath, -1, False)
						End If
						cAPIFunctions.DeleteObject(hBitmap2)
						Try
							My.Computer.FileSystem.DeleteFile(DstFilePath)
						Catch
						End Try
					End If
				End If
				frmProgressBar.ProgressBar1.Value = CType((((i + 1) / CSng(KosuMax)) * 100), Integer)
				frmProgressBar.Label1.Text = CType((i + 1), String) & "/" & CType(KosuMax, String)
				System.Windows.Forms.Application.DoEvents()
				' Returning False here makes DoAutoLevel free the working copy and skip the
				' completion message.
				If cPublicVar.m_FlagBreak = True Then
					frmProgressBar.Close()
					Return False
				End If
			Next 
			frmProgressBar.Close()
			' Refreshes the views: the album redraws, or the thumbnail folder's catalog file is
			' deleted and the list reloaded.
			If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
				cAlbum1.PictureRenewal()
			Else
				Thumbnail.DeleteCatalogFile(cDrawPicture.mstrPath)
				Thumbnail.btnRefresh1.PerformClick()
			End If
		End If
		Return True
	End Function
	
	''' <summary>
	''' Counts the pictures a scope covers for the current source; DoLevelAnalyze uses it as the
	''' progress total and DoAutoLevel as an empty check. Album counts skip empty names and start at
	''' index 1. Thumbnail counts leave out HEIC and HEIF files, as DoLevelAnalyze does.
	''' Single-bitmap sources count 1, and the thumbnail source with MM_AllGroupPic counts 0.
	''' </summary>
	Public Function GetTotalTargetPicNum(ByVal tmpTargetPicForAutoLevel As EnumTargetPic) As Integer
		
		Dim i As Integer
		Dim j As Integer
		Dim AlbumTabIndex As Integer
		Dim k As Integer
		Dim Extension As String
		Dim FileNameExt As String
		
		GetTotalTargetPicNum = 0
		
		If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
			Select Case tmpTargetPicForAutoLevel
				Case EnumTargetPic.MM_SelectedPic
					For i = 0 To cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)
						' Selected numbers are 1-based positions in PicArray; numbers outside
						' 1..upper bound are ignored.
						If cAlbumMultiPicCopyCut.m_SelectedPicNumArray(i) > 0 And cAlbumMultiPicCopyCut.m_SelectedPicNumArray(i) <= cDrawPicture.GetUbound(cPublicVar.PicArray, 0) Then
							If cPublicVar.PicArray(cAlbumMultiPicCopyCut.m_SelectedPicNumArray(i)) <> String.Empty Then
								GetTotalTargetPicNum = GetTotalTargetPicNum + 1
							End If
						End If
					Next 
				Case EnumTargetPic.MM_ThisGroupPic
					For i = 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
						If cPublicVar.PicArray(i) <> String.Empty Then
							GetTotalTargetPicNum = GetTotalTargetPicNum + 1
						End If
					Next 
				Case EnumTargetPic.MM_AllGroupPic
					' Restores the current tab's data before tempAlbumPicArray is read for every
					' group.
					Call cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
					For j = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
						' GetAlbumIndex maps the tab order j to the slot in tempAlbumPicArray.
						AlbumTabIndex = cAlbumMultiShow.GetAlbumIndex(j)
						For k = 1 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicArray(AlbumTabIndex), 0)
							If cAlbumMultiShow.tempAlbumPicArray(AlbumTabIndex)(k) <> String.Empty Then
								GetTotalTargetPicNum = GetTotalTargetPicNum + 1
							End If
						Next 
					Next 
			End Select
		Else
			If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Thumbnail Then 'サムネイル欄
				Select Case tmpTargetPicForAutoLevel
					Case EnumTargetPic.MM_SelectedPic
						'選択写真数
						For i = 1 To cPublicVar.m_SelectedTotalNum
							' PicNumStorage holds 0-based positions while strMyFile is read from
							' index 1, hence the +1.
							FileNameExt = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(i) + 1)
							Extension = cAlbum1.GetKAKUTYOSI(FileNameExt)
							If Extension <> ".HEIC" And Extension <> ".HEIF" Then
								GetTotalTargetPicNum = GetTotalTargetPicNum + 1
							End If
						Next 
					Case EnumTargetPic.MM_ThisGroupPic
						'対象すべて、枚数
						For i = 1 To Thumbnail.intFileKen
							FileNameExt = cDrawPicture.strMyFile(i)
							Extension = cAlbum1.GetKAKUTYOSI(FileNameExt)
							If Extension <> ".HEIC" And Extension <> ".HEIF" Then
								GetTotalTargetPicNum = GetTotalTargetPicNum + 1
							End If
						Next 
				End Select
			Else 'コメント情報、写真編集画面
				GetTotalTargetPicNum = 1
			End If
		End If
	End Function
	
	''' <summary>
	''' Erases m_LevelCorrectInfoArray and refills it by calling WPSP補正値計算 for each picture in
	''' scope. k is passed by reference, so each call appends at the next index.
	''' LevelCorrectInfoKosu counts progress from 1 against the total from GetTotalTargetPicNum.
	''' Returns False on an empty selection or a user break, and otherwise True after reporting how
	''' many pictures were rejected.
	''' </summary>
	Public Function DoLevelAnalyze() As Boolean
		
		Dim SrcFilePath As String
		Dim LevelCorrectInfoKosu As Integer
		Dim KosuMax As Integer
		Dim k As Integer
		Dim ZeroCount As Integer
		Dim Extension As String
		Dim FileNameExt As String
		Dim SrcFolderPath As String
		Dim i As Integer
		Dim j As Integer
		Dim ArrayNum As Integer
		Dim FileAttr As System.IO.FileAttributes
		
		k = 0
		
		KosuMax = GetTotalTargetPicNum(m_TargetPicForAutoLevelCorrect)
		LevelCorrectInfoKosu = 1
		ZeroCount = 0
		Erase m_LevelCorrectInfoArray
		cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_AutoLevelAnalysis
		frmProgressBar.Show(cAlbum1.m_AlbumForm)
		frmProgressBar.Refresh()
		
		Select Case m_TargetPicForAutoLevelCorrect
			Case EnumTargetPic.MM_SelectedPic
				If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
					If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) = -1 Then
						frmProgressBar.Close()
						Return False
					End If
					SrcFolderPath = cPublicVar.m_AlbumTempDataFolderPath
					' The selected numbers are copied and sorted so pictures are analysed in
					' ascending position, leaving the shared selection array as it is.
					Dim TmpPicNumArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Object
					Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, TmpPicNumArray, cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) + 1)
					Array.Sort(TmpPicNumArray)
					For i = 0 To cDrawPicture.GetUbound(TmpPicNumArray, 0)
						' The Object elements are compared and used as indexes late-bound, which
						' Option Strict Off permits.
						If (TmpPicNumArray(i) > 0) And (TmpPicNumArray(i) <= cDrawPicture.GetUbound(cPublicVar.PicArray, 0)) Then
							If cPublicVar.PicArray(TmpPicNumArray(i)) <> String.Empty Then
								If WPSP補正値計算(SrcFolderPath & cPublicVar.PicArray(TmpPicNumArray(i)), TmpPicNumArray(i), cAlbumMultiShow.m_AlbumTabIndex, k) = False Then
									ZeroCount = ZeroCount + 1
								End If
								frmProgressBar.ProgressBar1.Value = CType((((LevelCorrectInfoKosu) / CSng(KosuMax)) * 100), Integer)
								frmProgressBar.Label1.Text = CType((LevelCorrectInfoKosu), String) & "/" & CType(KosuMax, String)
								LevelCorrectInfoKosu = LevelCorrectInfoKosu + 1
								System.Windows.Forms.Application.DoEvents()
								If cPublicVar.m_FlagBreak = True Then
									frmProgressBar.Close()
									Return False
								End If
							End If
						End If
					Next 
				ElseIf m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Thumbnail Then 
					If cPublicVar.m_SelectedTotalNum = 0 Then
						frmProgressBar.Close()
						Return False
					End If
					SrcFolderPath = cDrawPicture.mstrPath
					For i = 1 To cPublicVar.m_SelectedTotalNum
						If cPublicVar.PicNumStorage(i) + 1 > 0 And cPublicVar.PicNumStorage(i) + 1 <= cDrawPicture.GetUbound(cDrawPicture.strMyFile, 0) Then
							FileNameExt = cDrawPicture.strMyFile(cPublicVar.PicNumStorage(i) + 1)
							Extension = cAlbum1.GetKAKUTYOSI(FileNameExt)
							' HEIC and HEIF files are skipped without advancing progress, matching
							' the count from GetTotalTargetPicNum.
							If Extension = ".HEIC" Or Extension = ".HEIF" Then GoTo NextPic
							If FileNameExt <> String.Empty Then
								SrcFilePath = SrcFolderPath & FileNameExt
								Try
									' Clears a read-only attribute before analysis; any error
									' reading or setting attributes is ignored.
									FileAttr = System.IO.File.GetAttributes(SrcFilePath)
									If (FileAttr And System.IO.FileAttributes.ReadOnly) <> 0 Then '　読み取り専用属性を解除
										System.IO.File.SetAttributes(SrcFilePath, FileAttr And (Not System.IO.FileAttributes.ReadOnly))
									End If
								Catch
								End Try
								If WPSP補正値計算(SrcFilePath, 0, -1, k) = False Then
									ZeroCount = ZeroCount + 1
								End If
								frmProgressBar.ProgressBar1.Value = CType((((LevelCorrectInfoKosu) / CSng(KosuMax)) * 100), Integer)
								frmProgressBar.Label1.Text = CType((LevelCorrectInfoKosu), String) & "/" & CType(KosuMax, String)
								LevelCorrectInfoKosu = LevelCorrectInfoKosu + 1
								System.Windows.Forms.Application.DoEvents()
								If cPublicVar.m_FlagBreak = True Then
									frmProgressBar.Close()
									Return False
								End If
							End If
						End If
NextPic: 
					Next 
				Else
					' Single-bitmap source: one entry, analysed from emhBitmap; the path supplies
					' only the file name.
					If WPSP補正値計算(cPublicVar.m_AutoLevelCorrectTargetFilePath, -1, 0, k) = False Then
						ZeroCount = ZeroCount + 1
					End If
				End If
			Case EnumTargetPic.MM_ThisGroupPic
				If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
					SrcFolderPath = cPublicVar.m_AlbumTempDataFolderPath
					For i = 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
						If cPublicVar.PicArray(i) <> String.Empty Then
							If WPSP補正値計算(SrcFolderPath & cPublicVar.PicArray(i), i, cAlbumMultiShow.m_AlbumTabIndex, k) = False Then
								ZeroCount = ZeroCount + 1
							End If
							frmProgressBar.ProgressBar1.Value = CType((((LevelCorrectInfoKosu) / CSng(KosuMax)) * 100), Integer)
							frmProgressBar.Label1.Text = CType((LevelCorrectInfoKosu), String) & "/" & CType(KosuMax, String)
							LevelCorrectInfoKosu = LevelCorrectInfoKosu + 1
							System.Windows.Forms.Application.DoEvents()
							If cPublicVar.m_FlagBreak = True Then
								frmProgressBar.Close()
								Return False
							End If
						End If
					Next 
				Else
					SrcFolderPath = cDrawPicture.mstrPath
					For i = 1 To Thumbnail.intFileKen
						FileNameExt = cDrawPicture.strMyFile(i)
						Extension = cAlbum1.GetKAKUTYOSI(FileNameExt)
						If Extension = ".HEIC" Or Extension = ".HEIF" Then GoTo NextPic3
						If FileNameExt <> String.Empty Then
							SrcFilePath = SrcFolderPath & FileNameExt
							Try
								FileAttr = System.IO.File.GetAttributes(SrcFilePath)
								If (FileAttr And System.IO.FileAttributes.ReadOnly) <> 0 Then '　読み取り専用属性を解除
									System.IO.File.SetAttributes(SrcFilePath, FileAttr And (Not System.IO.FileAttributes.ReadOnly))
								End If
							Catch
							End Try
							If WPSP補正値計算(SrcFilePath, 0, -1, k) = False Then
								ZeroCount = ZeroCount + 1
							End If
							frmProgressBar.ProgressBar1.Value = CType((((LevelCorrectInfoKosu) / CSng(KosuMax)) * 100), Integer)
							frmProgressBar.Label1.Text = CType((LevelCorrectInfoKosu), String) & "/" & CType(KosuMax, String)
							LevelCorrectInfoKosu = LevelCorrectInfoKosu + 1
							System.Windows.Forms.Application.DoEvents()
							If cPublicVar.m_FlagBreak = True Then
								frmProgressBar.Close()
								Return False
							End If
						End If
NextPic3: 
					Next 
				End If
			Case EnumTargetPic.MM_AllGroupPic
				If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album Then
					Call cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
					For i = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
						SrcFolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(i)
						ArrayNum = cAlbumMultiShow.GetAlbumIndex(i)
						For j = 1 To cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicArray(ArrayNum), 0)
							If cAlbumMultiShow.tempAlbumPicArray(ArrayNum)(j) <> String.Empty Then
								' The tab order i, not the array slot, is stored as the group
								' index; DoAutoLevelCorrect passes it to
								' GetAlbumTempDataFolderPath just as here.
								If WPSP補正値計算(SrcFolderPath & cAlbumMultiShow.tempAlbumPicArray(ArrayNum)(j), j, i, k) = False Then
									ZeroCount = ZeroCount + 1
								End If
								frmProgressBar.ProgressBar1.Value = CType((((LevelCorrectInfoKosu) / CSng(KosuMax)) * 100), Integer)
								frmProgressBar.Label1.Text = CType((LevelCorrectInfoKosu), String) & "/" & CType(KosuMax, String)
								LevelCorrectInfoKosu = LevelCorrectInfoKosu + 1
								System.Windows.Forms.Application.DoEvents()
								If cPublicVar.m_FlagBreak = True Then
									frmProgressBar.Close()
									Return False
								End If
							End If
						Next 
					Next 
				End If
		End Select
		
		frmProgressBar.Close()
		' ZeroCount counts pictures WPSP補正値計算 rejected for a load failure or fewer than 24 bits.
		' They stay in the list as MM_None, and the run still returns True.
		If ZeroCount > 0 Then
			System.Windows.Forms.MessageBox.Show(CType(ZeroCount, String) & "個の写真が24bit未満のために解析できませんでした。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
		End If
		
		Return True
	End Function
	
	''' <summary>
	''' Writes bins kmin..kmax of a histogram to a fixed text file, overwriting it: first a line of
	''' bin indices, then a line of counts, each value followed by a space.
	''' </summary>
	Private Sub WriteHist(ByVal hist() As UInteger, ByVal kmin As Integer, ByVal kmax As Integer)
		
		Dim sw As System.IO.StreamWriter
		Dim Value As Integer
		
		sw = Nothing
		sw = New System.IO.StreamWriter("E:\HistTest2\Kinji20Net\bin\KinjiNet\test.txt", False, cAlbum1.GetPhotomasEncoding("E:\HistTest2\Kinji20Net\bin\KinjiNet\test.txt", cAlbum1.EnumFileReadOrSave.MM_FileSave))

		For Value = kmin To kmax
			sw.Write(Value)
			sw.Write(Space(1))
		Next
		sw.WriteLine()
		For Value = kmin To kmax
			sw.Write(hist(Value))
			sw.Write(Space(1))
		Next
		sw.Close()
		sw = Nothing
	End Sub
	
	''' <summary>
	''' Analyses one picture into m_LevelCorrectInfoArray(k). It grows the array to k, fills
	''' identity fields and neutral defaults, and builds a histogram. GetUnderOver supplies SP and
	''' WP; with gamma enabled, ガンマ補正計算 supplies rh, Ch and Kh; SetLevelCorrectInfo then classifies.
	''' k advances on success and on a rejected file, so a rejected file keeps a neutral MM_None
	''' entry; rejects return False.
	''' </summary>
	Private Function WPSP補正値計算(ByVal strFilePath As String, ByVal PicNum As Integer, ByVal tmpAlbumTabIndex As Integer, ByRef k As Integer) As Boolean
		
		Dim Height As Integer
		Dim Width As Integer
		Dim BitCount As Integer
		Dim rh As Integer
		Dim ContrastHenkaritsu As Integer
		Dim Kh As Single
		Dim hBitmap2 As Integer
		Dim RgnRect As cAPIFunctions.RECTEx
		Dim Tab As Integer
		Dim PointArray(0) As System.Drawing.Point
		Dim FromPos As Integer
		Dim SP As Integer
		Dim WP As Integer
		Dim FromTabIndex As Integer '範囲外の補正を行うか
		
		Dim histR(255) As UInteger 'histイメージ
		
		' Preserve keeps the earlier entries while the array grows one slot per call.
		ReDim Preserve m_LevelCorrectInfoArray(k)
		If (m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Album) Or (m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_Thumbnail) Then
			m_LevelCorrectInfoArray(k).tmpTabIndex = tmpAlbumTabIndex
			m_LevelCorrectInfoArray(k).PicNum = PicNum
			m_LevelCorrectInfoArray(k).GroupName = cAlbumMultiShow.GetAlbumGroupName(tmpAlbumTabIndex)
		End If
		m_LevelCorrectInfoArray(k).strFileName = IO.Path.GetFileName(strFilePath)
		m_LevelCorrectInfoArray(k).LevelCorrectKind = EnumLevelCorrectKind.MM_None
		m_LevelCorrectInfoArray(k).WP = 255
		m_LevelCorrectInfoArray(k).SP = 0
		m_LevelCorrectInfoArray(k).rh = 0
		m_LevelCorrectInfoArray(k).Ch = 0
		
		If m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_CommentInfo Or m_AutoLevelCorrectTargetPic = cPublicVar.PicFromWhere.mm_frmThumbNailPicEdit Then
			' A second copy is used so the level step below cannot alter emhBitmap before
			' DoAutoLevelCorrect; if the copy fails, k is not advanced.
			hBitmap2 = mObjectCommon.CopyBitmap(emhBitmap)
			If hBitmap2 = 0 Then
				Return False
			End If
		Else
			Tab = cDrawPicture.DrawPic(strFilePath, hBitmap2, 0, 0, False, Height, Width, BitCount, False, False)
			' Pictures below 24 bits per pixel are rejected, and their handle is freed first.
			If (hBitmap2 = 0) Or (BitCount < 24) Then
				If hBitmap2 Then cAPIFunctions.DeleteObject(hBitmap2)
				k = k + 1
				Return False
			End If
		End If
		
		'ヒストグラム作成
		cAPIFunctions.SetRectEmpty(RgnRect)
		Call cDrawPicture.GetHistogram(hBitmap2, histR, RgnRect, FromTabIndex, PointArray(0), FromPos)
		
		'しきい値計算 Sp（日下、上）Wp（日下、上）を求める
		SP = 0
		WP = 255
		' Arguments go in as (WP, SP), so GetUnderOver's under receives WP and over receives SP;
		' with level correction off they keep 0 and 255.
		Call GetUnderOver(WP, SP, histR, m_LevelCorrectCondition.FlagDoAutoLevelCorrect)
		
		'次にガンマ補正の条件を満たすかチェック
		If m_LevelCorrectCondition.FlagDoGammaCorrect = True Then 'ガンマ補正を使用する方にチェックが入っていれば
			' When a level change is due, rh is measured on a level-corrected copy, matching
			' DoAutoLevelCorrect, which applies gamma after the level step.
			If (SP > m_LevelCorrectCondition.MinBrightLevel Or WP < m_LevelCorrectCondition.MaxBrightLevel) Then 'sp<0 <1よりc(255)>0.003
				'With sp(0<0.003)として線形で補正
				Dim TabIndex As Integer
				TabIndex = cDrawPicture.AdjustLinearContrast(hBitmap2, SP, WP, RgnRect, FromTabIndex, PointArray(0), FromPos)
				If hBitmap2 Then
					' Counts go into a new 256-bin array; GetUnderOver clipped the previous one in
					' place, because an array passed ByVal still shares its elements.
					histR = New UInteger(255) {}
					cDrawPicture.GetHistogram(hBitmap2, histR, RgnRect, FromTabIndex, PointArray(0), FromPos)
					'ガンマ補正と濃度の変換率を求める
					'rh、Ch、Kh計算
					ガンマ補正計算(histR, rh, ContrastHenkaritsu, Kh)
					cAPIFunctions.DeleteObject(hBitmap2)
					hBitmap2 = 0
				End If
			Else
				'ガンマ補正と濃度の変換率を求める
				'rh、Ch、Kh計算
				ガンマ補正計算(histR, rh, ContrastHenkaritsu, Kh)
				cAPIFunctions.DeleteObject(hBitmap2)
				hBitmap2 = 0
			End If
		End If
		' Frees the copy on paths that did not free it above, such as gamma correction being off.
		If hBitmap2 Then
			cAPIFunctions.DeleteObject(hBitmap2)
			hBitmap2 = 0
		End If
		
		' Without gamma correction, rh, Ch and Kh stay 0.
		SetLevelCorrectInfo(m_LevelCorrectInfoArray(k), SP, WP, rh, ContrastHenkaritsu, Kh)
		k = k + 1
		Return True
	End Function
	
	''' <summary>
	''' Finds the black point (written to over) and the white point (written to under) of a 256-bin
	''' histogram within ValidMinBrightness..ValidMaxBrightness, and does nothing when level
	''' correction is off. It fits a degree-12 polynomial to the unclipped histogram, clips tall
	''' bins, and scales the percentage thresholds by the smaller of the clipped peak and the curve
	''' maximum. The clipping is written into the caller's array.
	''' </summary>
	Public Sub GetUnderOver(ByRef under As Integer, ByRef over As Integer, ByVal hist() As UInteger, ByVal FlagDoAutoLevelCorrect As Boolean)
		
		Dim peakV As UInteger
		Dim myd() As Double
		Dim maxV As Single
		Dim SdV() As UInteger
		Dim Delta() As Single
		Dim a() As Integer
		Dim kwin As Integer
		Dim kmin As Integer
		Dim kmax As Integer
		Dim fofx() As Double
		Dim kbtm As Integer
		Dim mnd As Single
		Dim mxd As Single
		Dim sstrd As Single
		Dim ii As Integer
		Dim kseye As Integer
		Dim MarkHSKOKMX As Single
		Dim maxD As Single
		Dim tmpUnder As Integer
		
		If FlagDoAutoLevelCorrect = True Then
			kwin = m_LevelCorrectCondition.PeakCutValue 'カット値
			If kwin < 0 Then kwin = 0
			kmin = m_LevelCorrectCondition.ValidMinBrightness
			kmax = m_LevelCorrectCondition.ValidMaxBrightness
			mnd = m_LevelCorrectCondition.UnderHan '30
			mxd = m_LevelCorrectCondition.OverHan '40
			sstrd = m_LevelCorrectCondition.CurveHan '50
			Dim AreaHan As Single
			AreaHan = m_LevelCorrectCondition.Areahan
			
			'上と下のあいだの濃度を求める
			ReDim a(256)
			ReDim Delta(256)
			ReDim SdV(256)
			ReDim fofx(12)
			ReDim myd(256)
			
			' The fit is made before clipping, so it follows the original counts.
			Call CalcKinji(hist, fofx, kmin, kmax)
			
			'最頻値のカット 
			MarkHSKOKMX = 0
			peakV = 0
			For ii = kmin To kmax
				' kwin 0 leaves bins as they are; with kwin 5000 a bin of 12000 becomes 5000.
				If (hist(ii) > kwin) And (kwin <> 0) Then
					hist(ii) = kwin
				End If
				' MarkHSKOKMX tracks the tallest clipped bin and peakV the clipped total.
				If hist(ii) > MarkHSKOKMX Then MarkHSKOKMX = hist(ii)
				peakV = peakV + hist(ii)
			Next ii
			
			' SdV is a running total from kmin, so SdV(ii) is the count at or below ii.
			SdV(kmin) = hist(kmin)
			For ii = kmin + 1 To kmax
				SdV(ii) = (SdV(ii - 1) + hist(ii))
			Next ii
			
			maxD = 0
			For ii = kmin To kmax
				myd(ii) = 0
				' Evaluates the polynomial with coefficients fofx(0..m_Dimension) at each bin;
				' maxD stays 0 if the curve is never positive.
				For kseye = 0 To m_Dimension
					myd(ii) = myd(ii) + fofx(kseye) * (ii ^ kseye)
				Next kseye
				If myd(ii) > maxD Then maxD = myd(ii)
			Next ii
			
			' maxV is the smaller of the clipped peak and the curve peak; maxV 2000 with UnderHan
			' 30 gives mnd 600.
			If maxD > MarkHSKOKMX Then maxV = MarkHSKOKMX Else maxV = maxD
			
			mnd = mnd * maxV / 100.0!
			mxd = mxd * maxV / 100.0!
			sstrd = sstrd * maxV / 100.0!
			
			' Black point: walks up from kmin while bins stay at or below mxd and keeps the last
			' such bin. With kmin 31, low bins 31..40 and a tall bin 41, the result is 40. If the
			' first bin is already too tall, over stays 0.
			over = 0
			If hist(kmin) <= mxd Then
				over = kmin
				For ii = (kmin + 1) To kmax
					If hist(ii) <= mxd Then
						over = ii
					Else
						Exit For
					End If
				Next ii
			End If
			
			' White candidate: walks down from kmax while bins stay at or below mnd; if the top
			' bin is too tall it stays 255.
			tmpUnder = 255
			If hist(kmax) <= mnd Then
				tmpUnder = kmax
				For ii = kmax - 1 To kmin Step -1
					If hist(ii) <= mnd Then
						tmpUnder = ii
					Else
						Exit For
					End If
				Next ii
			End If
			
			' Delta is the slope of the fitted curve between neighbouring bins.
			For ii = kmin + 1 To kmax
				Delta(ii) = (myd(ii) - myd(ii - 1))
			Next ii
			
			' kbtm is the lowest bin where the curve turns from falling to rising, enough of the
			' picture lies at or below it, and the value there is under sstrd; 1000 means none was
			' found. For the ratio, SdV 3000 with peakV 9000 gives 3000/6001, about 0.5, and the
			' +1 keeps the divisor above 0 at the last bin.
			kbtm = 1000
			For ii = kmin + 2 To kmax
				If m_LevelCorrectCondition.SubHantei = EnumSubHantei.MM_TheoryValue Then
					If (Delta(ii) > 0.0! And Delta(ii - 1) < 0.0! And (CDbl(SdV(ii)) / CDbl(peakV - SdV(ii) + 1)) > AreaHan) And (myd(ii) < sstrd) Then
						a(ii) = ii
						If a(ii) < kbtm Then kbtm = a(ii)
					Else
						a(ii) = 1000
					End If
				Else
					If (Delta(ii) > 0.0! And Delta(ii - 1) < 0.0! And (CDbl(SdV(ii)) / CDbl(peakV - SdV(ii) + 1)) > AreaHan) And (hist(ii) < sstrd) Then
						a(ii) = ii
						If a(ii) < kbtm Then kbtm = a(ii)
					Else
						a(ii) = 1000
					End If
				End If
			Next ii
			
			' under takes the smaller candidate, so a qualifying turning point below the
			' walked-down run wins; with none found, kbtm 1000 loses to tmpUnder.
			If tmpUnder > kbtm Then
				under = kbtm
			Else
				under = tmpUnder
			End If
			If under > 255 Then under = 255
		End If
	End Sub
	
	''' <summary>
	''' Derives the gamma amount rh, contrast amount Ch and normalised mean brightness Kh from its
	''' own clipped copy of the histogram over GammaValidMinBrightness..GammaValidMaxBrightness. Kh
	''' is the rounded mean bin divided by the range width. Above GammaHanThreshold rh is 0;
	''' otherwise rh follows the line from 20 at the threshold to GammaCorrectMaxvalue at Kh = 0.25,
	''' continuing past it below 0.25. A total of 0 leaves all three outputs unchanged.
	''' </summary>
	Public Sub ガンマ補正計算(ByVal hist() As UInteger, ByRef rh As Integer, ByRef Ch As Integer, ByRef Kh As Single)
		
		Dim peakV As UInteger
		Dim kwin As Integer
		Dim kmin As Integer
		Dim kmax As Integer
		Dim ii As Integer
		Dim histGamma() As Integer
		Dim PicKinji As Double
		Dim AvePicKinji As Integer
		Dim MaxVal As Single
		Dim GammaHanThreshold As Single
		Dim GammaCorrectMaxvalue As Integer
		Dim ContrastCorrectRatio As Single
		
		
		kwin = m_LevelCorrectCondition.PeakCutValue 'カット値
		If kwin < 0 Then kwin = 0
		kmin = m_LevelCorrectCondition.GammaValidMinBrightness
		kmax = m_LevelCorrectCondition.GammaValidMaxBrightness
		GammaHanThreshold = m_LevelCorrectCondition.GammaHanThreshold
		' Assigning to an Integer rounds the stored Single before clamping.
		GammaCorrectMaxvalue = m_LevelCorrectCondition.GammaCorrectMaxvalue
		If GammaCorrectMaxvalue < 1 Then GammaCorrectMaxvalue = 1
		If GammaCorrectMaxvalue > 100 Then GammaCorrectMaxvalue = 100
		ContrastCorrectRatio = m_LevelCorrectCondition.GammaContrastCorrectRatio
		If ContrastCorrectRatio < 1 Then ContrastCorrectRatio = 1.0!
		If ContrastCorrectRatio > 10 Then ContrastCorrectRatio = 10.0!
		
		ReDim histGamma(256)
		
		'最頻値のカット 
		MaxVal = 0
		peakV = 0
		For ii = kmin To kmax
			histGamma(ii) = hist(ii)
			If (histGamma(ii) > kwin And kwin <> 0) Then
				histGamma(ii) = kwin
			End If
			If histGamma(ii) > MaxVal Then MaxVal = histGamma(ii)
			peakV = peakV + histGamma(ii)
			PicKinji = PicKinji + (histGamma(ii) * ii)
		Next ii
		With m_LevelCorrectCondition
			If peakV > 0 Then
				' Integer assignment rounds the mean; with kmin 0, kmax 255 and a mean of 102, Kh
				' is 0.4.
				AvePicKinji = PicKinji / peakV
				Kh = System.Math.Round(AvePicKinji / (kmax - kmin), 3)
				If Kh > GammaHanThreshold Then
					rh = 0
				Else
					' With threshold 0.45, maximum 60 and Kh 0.35 the slope is -200 and the
					' intercept 110, so rh is 40; a contrast ratio of 2 then gives Ch 20.
					rh = System.Math.Round((((GammaCorrectMaxvalue - 20) / (0.25 - GammaHanThreshold)) * Kh) + (20 - (GammaHanThreshold * (GammaCorrectMaxvalue - 20) / (0.25 - GammaHanThreshold))), 0)
				End If
				Ch = System.Math.Round(((rh / ContrastCorrectRatio)), 0)
			End If
		End With
	End Sub
	
	Public Function IsCorrect(ByVal SP As Integer, ByVal WP As Integer, ByVal rh As Integer) As Boolean
		
	End Function
	
	Public Function IsLevelCorrect(ByVal SP As Integer, ByVal WP As Integer) As Boolean
		
	End Function
	
	Public Function IsGammaCorrect(ByVal rh As Integer) As Boolean
		
	End Function
	
	''' <summary>
	''' Classifies one result and stores its values. One side is a lowered white point (WP below
	''' MaxBrightLevel) or a gamma amount above GammaMinCorrectLevel; the other is SP above
	''' MinBrightLevel. Neither side gives MM_None, only the first gives MM_BlackUnderExposure, only
	''' SP gives MM_WhiteOverExposure, and both give MM_Both. The four branches cover every
	''' combination, and an exception resets the kind to MM_None.
	''' </summary>
	Public Sub SetLevelCorrectInfo(ByRef tmpLevelCorrectInfo As LevelCorrectInfo, ByVal SP As Integer, ByVal WP As Integer, ByVal rh As Integer, ByVal Ch As Integer, ByVal Kh As Single)
		
		Try
			' With bounds 0, 255 and 5, the values SP 12, WP 255 and rh 0 fall through to
			' MM_WhiteOverExposure.
			If WP >= m_LevelCorrectCondition.MaxBrightLevel And SP <= m_LevelCorrectCondition.MinBrightLevel And (Math.Abs(rh) <= m_LevelCorrectCondition.GammaMinCorrectLevel) Then
				tmpLevelCorrectInfo.LevelCorrectKind = EnumLevelCorrectKind.MM_None
			ElseIf ((WP < m_LevelCorrectCondition.MaxBrightLevel) Or (Math.Abs(rh) > m_LevelCorrectCondition.GammaMinCorrectLevel)) And (SP <= m_LevelCorrectCondition.MinBrightLevel) Then 
				tmpLevelCorrectInfo.LevelCorrectKind = EnumLevelCorrectKind.MM_BlackUnderExposure
			ElseIf (WP >= m_LevelCorrectCondition.MaxBrightLevel) And ((Math.Abs(rh) <= m_LevelCorrectCondition.GammaMinCorrectLevel)) And (SP > m_LevelCorrectCondition.MinBrightLevel) Then 
				tmpLevelCorrectInfo.LevelCorrectKind = EnumLevelCorrectKind.MM_WhiteOverExposure
			ElseIf ((WP < m_LevelCorrectCondition.MaxBrightLevel) Or (Math.Abs(rh) > m_LevelCorrectCondition.GammaMinCorrectLevel)) And (SP > m_LevelCorrectCondition.MinBrightLevel) Then 
				tmpLevelCorrectInfo.LevelCorrectKind = EnumLevelCorrectKind.MM_Both
			End If
			
			tmpLevelCorrectInfo.WP = WP
			tmpLevelCorrectInfo.SP = SP
			tmpLevelCorrectInfo.rh = rh
			tmpLevelCorrectInfo.Ch = Ch
			tmpLevelCorrectInfo.Kh = Kh
		Catch 
			tmpLevelCorrectInfo.LevelCorrectKind = EnumLevelCorrectKind.MM_None
		End Try
	End Sub
	
	''' <summary>
	''' Tallies the kinds in the list after resetting the four counters; values outside the four
	''' kinds are not counted.
	''' </summary>
	Public Sub GetAutoLevelCorrectResult(ByVal tmpLevelCorrectInfoArray() As LevelCorrectInfo, ByRef NoCorrectKosu As Integer, ByRef BlackUnderExposureKosu As Integer, ByRef WhiteOverExposureKosu As Integer, ByRef BothCorrectKosu As Integer)
		
		Dim i As Integer
		
		NoCorrectKosu = 0
		BlackUnderExposureKosu = 0
		WhiteOverExposureKosu = 0
		BothCorrectKosu = 0
		
		For i = 0 To cDrawPicture.GetUbound(tmpLevelCorrectInfoArray, 0)
			Select Case tmpLevelCorrectInfoArray(i).LevelCorrectKind
				Case EnumLevelCorrectKind.MM_None
					NoCorrectKosu = NoCorrectKosu + 1
				Case EnumLevelCorrectKind.MM_BlackUnderExposure
					BlackUnderExposureKosu = BlackUnderExposureKosu + 1
				Case EnumLevelCorrectKind.MM_WhiteOverExposure
					WhiteOverExposureKosu = WhiteOverExposureKosu + 1
				Case EnumLevelCorrectKind.MM_Both
					BothCorrectKosu = BothCorrectKosu + 1
			End Select
		Next 
	End Sub
	
	''' <summary>
	''' Least-squares fit of a polynomial of degree m_Dimension to hist(kmin..kmax), returning
	''' coefficients for x^0..x^n in SD(0..n), which must already have n+1 slots. It builds the
	''' powers of each bin index and forms the normal equations with unit weights. It solves them by
	''' Gauss-Jordan elimination without row exchange. Local arrays are used from index 1.
	''' </summary>
	Public Sub CalcKinji(ByVal hist() As UInteger, ByRef SD() As Double, ByVal kmin As Integer, ByVal kmax As Integer)
		
		Dim DataKosu As Integer
		Dim i As Integer
		Dim j As Integer
		Dim k As Integer
		Dim m As Integer
		Dim mtx(,) As Double
		Dim nmtx(,) As Double
		Dim y1, y2 As Double
		Dim kj(), yj() As Double
		Dim nn() As Double
		Dim sum As Double
		Dim mykn As Double
		Dim mxky As Double
		
		Dim KP1 As Integer '最小二乗近似次数 Dimension+1
		Dim KP2 As Integer '拡大係数行列の列数 KP1+1
		Dim n As Integer '近似関数のパラメータ数　次数＋1と等しい
		Dim Xmin As Double
		Dim minx As Double
		Dim maxx As Double
		
		DataKosu = kmax - kmin + 1
		ReDim kj(DataKosu)
		ReDim yj(DataKosu)
		ReDim nn(DataKosu)
		' Sized by the bin count but indexed up to column KP2 = 14, so the range needs at least 14
		' bins.
		ReDim mtx(DataKosu, DataKosu)
		ReDim nmtx(DataKosu, DataKosu)
		
		For i = 1 To DataKosu
			kj(i) = i - 1 + kmin
			yj(i) = hist(i - 1 + kmin)
		Next 
		
		minx = kmin
		maxx = kmax
		Xmin = yj(1)
		Dim tmpMax As Double
		tmpMax = yj(1)
		For j = 1 To DataKosu
			If Xmin > yj(j) Then Xmin = yj(j)
			If tmpMax < yj(j) Then tmpMax = yj(j)
		Next 
		
		For j = 1 To DataKosu
			nn(j) = 1.0#
		Next 
		
		n = m_Dimension
		KP1 = n + 1
		KP2 = KP1 + 1
		
		y1 = minx
		y2 = maxx
		
		For j = 1 To DataKosu
			mtx(j, 1) = 1.0#
		Next 
		
		' mtx(j, i) = kj(j)^(i-1), built by repeated multiplication; bin 3 gives 1, 3, 9, 27 and
		' so on.
		For i = 2 To KP1
			For j = 1 To DataKosu
				mtx(j, i) = mtx(j, i - 1) * kj(j)
			Next 
		Next 
		
		' nmtx is the symmetric matrix of sums of power products; only one triangle is computed,
		' then mirrored.
		For j = 1 To KP1
			For i = j To KP1
				sum = 0.0#
				For k = 1 To DataKosu
					sum = sum + mtx(k, j) * mtx(k, i) * nn(k)
				Next 
				nmtx(j, i) = sum
				nmtx(i, j) = sum
			Next 
		Next 
		
		For j = 1 To KP1
			sum = 0.0#
			For k = 1 To DataKosu
				sum = sum + mtx(k, j) * yj(k) * nn(k)
			Next 
			' Column KP2 holds the right-hand side: sums of powers times counts.
			nmtx(j, KP2) = sum
		Next 
		
		' Each row is divided by its pivot, and the pivot column is removed from every other row;
		' only columns after j are updated, since earlier ones are not read again.
		For j = 1 To KP1
			mykn = nmtx(j, j)
			For i = j + 1 To KP2
				nmtx(j, i) = nmtx(j, i) / mykn
			Next 
			For m = 1 To KP1
				If m <> j Then
					mxky = nmtx(m, j)
					For i = j + 1 To KP2
						nmtx(m, i) = nmtx(m, i) - (mxky * nmtx(j, i))
					Next 
				End If
			Next 
		Next 
		
		For i = 0 To n
			' After elimination, column KP2 holds the solution, and row i+1 is the coefficient of
			' x^i.
			SD(i) = nmtx(i + 1, KP2)
		Next 
		
	End Sub
End Module
End Namespace
