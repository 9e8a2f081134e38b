Option Strict Off
Option Explicit On

Imports CustomTabControl

Namespace FreePhotomasterPro.NET
Partial Module mFileSave

#Region "アルバムファイルにセーブをする時に使われる変数の宣言"

    ''' <summary>
    ''' Starts at 0 like every Integer field here, and nothing in the declaration separates that
    ''' default from a deliberately stored 0, so code that must know whether a save has set it needs
    ''' to track that some other way.
    ''' </summary>
    Public m_SavingAlbumTabIndex As Integer
    ''' <summary>
    ''' Defaults to 0 before any assignment. Its meaning comes only from the numbers that assigning
    ''' and testing code agree on, so both sides must change together if a result value is added or
    ''' renumbered.
    ''' </summary>
    Public m_ClosingSaveAsResult As Integer     '手動セーブ中にアルバムを閉じてもSaveAs画面を表示するための変数

    ''' <summary>
    ''' Declared as an array of ArrayList with no bounds, so the array is Nothing until a ReDim or
    ''' assignment sizes it, and even after ReDim each slot stays Nothing until a New ArrayList is
    ''' stored there; indexing or calling Add before either step throws NullReferenceException. A
    ''' ReDim without Preserve also discards any lists already collected.
    ''' </summary>
    Public m_BackUpMissingPicPath() As System.Collections.ArrayList 'アルバムセーブ時にエラーが出て写真が抜けた場合にバックアップファイルから再度写真を復元する時に使用するファイル名を記録する変数
    ''' <summary>
    ''' Same unbounded declaration as m_BackUpMissingPicPath, so it is Nothing until sized. If the
    ''' two arrays are sized by separate ReDim calls their lengths can differ, so any code that uses
    ''' one index across both has to size them together.
    ''' </summary>
    Public m_BackUpGroupName() As String    'アルバムセーブ時にエラーが出て写真が抜けた場合にバックアップファイルから再度写真を復元する時に使用する対象のアルバムをNCH形式で記録するために使われる変数
    ''' <summary>
    ''' Private, so only code inside this module can reach it. Its starting value depends on the
    ''' kind of type: Nothing if ErrorPicTotalNum is a class, or a value with all members at their
    ''' defaults if it is a structure.
    ''' </summary>
    Private m_ErrorPicTotalNum As ErrorPicTotalNum      'エラー発生時の写真保持枚数のチェックを行うために使われる変数
    ''' <summary>
    ''' Starts as Nothing. Because it is shared and never cleared by its declaration, the folder
    ''' path from one overwrite save stays in place after that save ends, so a later save sees the
    ''' old path unless it is reassigned first.
    ''' </summary>
    Public m_TempOverWriteSaveFolderPath As String      'オーバーライト保存時に一旦新しい画像を保存しておく一時フォルダーパスを記録する変数
    ''' <summary>
    ''' Like the other module fields, the recorded value persists across calls, so a number stored
    ''' while handling one album remains until something overwrites or resets it.
    ''' </summary>
    Public intErrorNo As ErrorFaultNO   'アルバムファイル内に不具合が出る可能性があると判明した時、そのエラーNoを記録するための変数
    ''' <summary>
    ''' Unsized Byte array that is Nothing until assigned, so reading Length or an element before
    ''' then throws. A ReDim allocates zero-filled bytes and drops the previous contents unless
    ''' Preserve is used.
    ''' </summary>
    Public m_dataArray() As Byte
    ''' <summary>
    ''' Defaults to False. Once set to True it stays True until code clears it, so a missed reset
    ''' carries the flag into the next open.
    ''' </summary>
    Public m_FlagAnotherGroup As Boolean    '既に登録されているアルバム以外を開く時はフレームグループを閉じてから処理を行うためのフラグ
    ''' <summary>
    ''' Starts as Nothing. VB's = operator treats Nothing and an empty string as equal, but calling
    ''' a String member such as Length or Trim on it before assignment throws
    ''' NullReferenceException.
    ''' </summary>
    Public PresentOpeningAlbumPath As String
    '一時フォルダーに行き場のないファイルがある場合にオーバーライト保存を行わないようにするためのフラグ
    Private emMovedOverWritePicFileNum As Integer
    ''' <summary>
    ''' Private list that is Nothing until created with New; it and the counter just above it can
    ''' only be read or changed from inside this module. ArrayList stores Object items, so reading a
    ''' path back gives an Object that Option Strict Off lets code assign to a String without an
    ''' explicit cast.
    ''' </summary>
    Private emMoveFilePathArrayList As System.Collections.ArrayList

#End Region

#Region "ファイルを解析してタイトル(Ver)を取得するための関数群の宣言"

    ''' <summary>
    ''' Each version constant is an exact literal string, and Const values are substituted into
    ''' referencing code at compile time. Recognizing a version by equality means a string that
    ''' differs by even one character, or that is absent from this table, matches none of these
    ''' constants.
    ''' </summary>
    Public Const DCAP_Version1 As String = "Ver1.01"
    Public Const DCAP_Version2 As String = "Ver1.02"
    ''' <summary>
    ''' Two-digit minor parts keep ordinal order within this series: "Ver1.10" sorts after "Ver1.02"
    ''' because at the sixth character '1' is greater than '0'.
    ''' </summary>
    Public Const DCAP_Version3 As String = "Ver1.10"
    Public Const DCAP_Version4 As String = "Ver1.20"
    Public Const DCAP_Version5 As String = "Ver1.30"
    Public Const DCAP_Version6 As String = "Ver1.31"
    Public Const DCAP_Version7 As String = "Ver1.32"
    Public Const DCAP_Version8 As String = "Ver1.40"
    Public Const DCAP_Version9 As String = "Ver1.50"
    Public Const DCAP_Version10 As String = "Ver2.00"
    Public Const DCAP_Version11 As String = "Ver2.01"
    Public Const DCAP_Version12 As String = "Ver2.02"
    Public Const DCAP_Version13 As String = "Ver2.03"
    Public Const DCAP_Version14 As String = "Ver2.04"
    Public Const DCAP_Version15 As String = "Ver2.05"
    Public Const DCAP_Version16 As String = "Ver2.06"
    Public Const DCAP_Version17 As String = "Ver2.07"
    ''' <summary>
    ''' Three-digit minor part: as a decimal 2.071 lies between 2.07 and 2.08, and ordinally
    ''' "Ver2.071" also sorts between them, after "Ver2.07" because it extends it and before
    ''' "Ver2.08" because '7' is less than '8' at the seventh character.
    ''' </summary>
    Public Const DCAP_Version18 As String = "Ver2.071"
    Public Const DCAP_Version19 As String = "Ver2.072"
    Public Const DCAP_Version20 As String = "Ver2.08"
    Public Const DCAP_Version21 As String = "Ver2.09"
    ''' <summary>
    ''' As a decimal 2.091 is below 2.10, and ordinally "Ver2.091" sorts before "Ver2.10" since '0'
    ''' is less than '1' at the sixth character, so both orderings agree with the constant numbers
    ''' here.
    ''' </summary>
    Public Const DCAP_Version22 As String = "Ver2.091"
    Public Const DCAP_Version23 As String = "Ver2.10"
    Public Const DCAP_Version24 As String = "Ver2.11"
    Public Const DCAP_Version25 As String = "Ver2.12"
    Public Const DCAP_Version26 As String = "Ver2.121"
    Public Const DCAP_Version27 As String = "Ver2.13"
    Public Const DCAP_Version28 As String = "Ver2.14"
    Public Const DCAP_Version29 As String = "Ver2.15"
    Public Const DCAP_Version30 As String = "Ver2.16"
    Public Const DCAP_Version31 As String = "Ver2.17"
    Public Const DCAP_Version32 As String = "Ver2.18"
    ''' <summary>
    ''' The number in the constant name jumps from 32 to 43 while the string moves from "Ver2.18" to
    ''' "Ver2.29". Name numbers are not positions or counts, so code must not build a constant name
    ''' or an index by arithmetic on them.
    ''' </summary>
    Public Const DCAP_Version43 As String = "Ver2.29"
    Public Const DCAP_Version44 As String = "Ver2.30"
    Public Const DCAP_Version45 As String = "Ver2.31"
    Public Const DCAP_Version46 As String = "Ver2.32"
    Public Const DCAP_Version47 As String = "Ver2.33"
    Public Const DCAP_Version48 As String = "Ver2.34"
    Public Const DCAP_Version49 As String = "Ver2.35"
    Public Const DCAP_Version50 As String = "Ver2.36"
    Public Const DCAP_Version51 As String = "Ver2.37"
    Public Const DCAP_Version52 As String = "Ver2.38"
    Public Const DCAP_Version53 As String = "Ver2.39"
    Public Const DCAP_Version54 As String = "Ver2.40"
    Public Const DCAP_Version55 As String = "Ver2.41"
    Public Const DCAP_Version56 As String = "Ver2.42"
    Public Const DCAP_Version57 As String = "Ver2.43"
    Public Const DCAP_Version58 As String = "Ver2.44"
    Public Const DCAP_Version59 As String = "Ver2.45"
    Public Const DCAP_Version60 As String = "Ver2.46"
    Public Const DCAP_Version61 As String = "Ver2.47"
    Public Const DCAP_Version62 As String = "Ver2.48"
    Public Const DCAP_Version63 As String = "Ver2.49"
    Public Const DCAP_Version64 As String = "Ver2.50"
    Public Const DCAP_Version65 As String = "Ver2.51"
    Public Const DCAP_Version66 As String = "Ver2.52"
    Public Const DCAP_Version67 As String = "Ver2.53"
    Public Const DCAP_Version68 As String = "Ver2.54"
    Public Const DCAP_Version69 As String = "Ver2.55"
    Public Const DCAP_Version70 As String = "Ver2.56"
    ''' <summary>
    ''' The "ProVer" series begins here. Under ordinal comparison every "ProVer..." string sorts
    ''' before every "Ver..." string because 'P' (0x50) is below 'V' (0x56), so a plain string
    ''' comparison ranks "ProVer1.01" under "Ver2.56" even though its constant number, 100, is
    ''' higher.
    ''' </summary>
    Public Const DCAP_Version100 As String = "ProVer1.01"
    Public Const DCAP_Version101 As String = "ProVer1.02"
    Public Const DCAP_Version102 As String = "ProVer1.021"
    Public Const DCAP_Version103 As String = "ProVer1.03"
    Public Const DCAP_Version104 As String = "ProVer1.04"
    Public Const DCAP_Version105 As String = "ProVer1.05"
    Public Const DCAP_Version106 As String = "ProVer1.06"
    Public Const DCAP_Version107 As String = "ProVer1.061"
    Public Const DCAP_Version108 As String = "ProVer1.07"
    Public Const DCAP_Version109 As String = "ProVer1.10"
    Public Const DCAP_Version110 As String = "ProVer1.11"
    ''' <summary>
    ''' "ProVer1.121" sorts after "ProVer1.11" both ordinally, where '2' beats '1' at the ninth
    ''' character, and by comparing the minor part as an integer, 121 against 11.
    ''' </summary>
    Public Const DCAP_Version111 As String = "ProVer1.121"
    ''' <summary>
    ''' The constant name jumps from 111 to 150, and from here each string has three dot-separated
    ''' parts. Parsing the text after "ProVer" as one decimal number fails on these, so any ordering
    ''' check has to split on the dots and compare the parts one by one.
    ''' </summary>
    Public Const DCAP_Version150 As String = "ProVer2.01.01"
    Public Const DCAP_Version151 As String = "ProVer2.01.02"
    Public Const DCAP_Version152 As String = "ProVer2.01.03"
    Public Const DCAP_Version153 As String = "ProVer2.01.04"
    Public Const DCAP_Version154 As String = "ProVer2.01.05"
    Public Const DCAP_Version155 As String = "ProVer2.01.06"
    Public Const DCAP_Version156 As String = "ProVer2.01.07"
    Public Const DCAP_Version157 As String = "ProVer2.01.08"
    Public Const DCAP_Version158 As String = "ProVer2.01.09"
    Public Const DCAP_Version159 As String = "ProVer2.01.10"
    Public Const DCAP_Version160 As String = "ProVer2.01.11"
    Public Const DCAP_Version161 As String = "ProVer2.01.12"
    Public Const DCAP_Version162 As String = "ProVer2.01.13"
    Public Const DCAP_Version163 As String = "ProVer2.01.14"
    Public Const DCAP_Version164 As String = "ProVer2.01.15"
    Public Const DCAP_Version165 As String = "ProVer2.01.16"
    Public Const DCAP_Version166 As String = "ProVer2.01.17"
    Public Const DCAP_Version167 As String = "ProVer2.02.01"
    Public Const DCAP_Version168 As String = "ProVer2.02.02"
    Public Const DCAP_Version169 As String = "ProVer2.02.03"
    Public Const DCAP_Version170 As String = "ProVer2.02.04"
    Public Const DCAP_Version171 As String = "ProVer2.02.05"
    Public Const DCAP_Version172 As String = "ProVer2.02.06"
    Public Const DCAP_Version173 As String = "ProVer2.02.07"
    Public Const DCAP_Version174 As String = "ProVer2.02.08"
    Public Const DCAP_Version175 As String = "ProVer2.02.09"
    Public Const DCAP_Version176 As String = "ProVer2.02.10"
    Public Const DCAP_Version177 As String = "ProVer2.02.11"
    Public Const DCAP_Version178 As String = "ProVer2.02.12"
    Public Const DCAP_Version179 As String = "ProVer2.03.01"
    ''' <summary>
    ''' The string skips from the 2.03.01 entry straight to 2.03.06 while the constant name rises by
    ''' only one, so consecutive constant numbers do not imply consecutive version strings.
    ''' </summary>
    Public Const DCAP_Version180 As String = "ProVer2.03.06"
    Public Const DCAP_Version181 As String = "ProVer2.03.07"
    Public Const DCAP_Version182 As String = "ProVer2.03.08"
    Public Const DCAP_Version183 As String = "ProVer2.03.09"
    Public Const DCAP_Version184 As String = "ProVer2.03.10"
    Public Const DCAP_Version185 As String = "ProVer2.03.12"
    Public Const DCAP_Version186 As String = "ProVer2.03.13"
    Public Const DCAP_Version187 As String = "ProVer2.03.14"
    Public Const DCAP_Version188 As String = "ProVer2.03.15"
    Public Const DCAP_Version189 As String = "ProVer2.03.16"
    Public Const DCAP_Version190 As String = "ProVer2.03.17"
    Public Const DCAP_Version191 As String = "ProVer2.03.18"
    ''' <summary>
    ''' The middle part changes from 03 to 04 here, so per-part comparison ranks this above
    ''' "ProVer2.03.18" on the second part alone, 4 against 3, regardless of the third part.
    ''' </summary>
    Public Const DCAP_Version192 As String = "ProVer2.04.02"
    Public Const DCAP_Version193 As String = "ProVer2.04.03"
    Public Const DCAP_Version194 As String = "ProVer2.04.04"
    Public Const DCAP_Version195 As String = "ProVer2.04.05"
    ''' <summary>
    ''' Ordering example: this "ProVer2.04.041" is number 196, after "ProVer2.04.05" at 195.
    ''' Ordinally it sorts before 195, since in "041" against "05" the '4' is below '5'; comparing
    ''' the third part as an integer gives 41 against 5 and agrees with the name order, so integer
    ''' comparison of parts is the one that matches this table.
    ''' </summary>
    Public Const DCAP_Version196 As String = "ProVer2.04.041"
    Public Const DCAP_Version197 As String = "ProVer2.04.042"
    Public Const DCAP_Version198 As String = "ProVer2.04.043"
    Public Const DCAP_Version199 As String = "ProVer2.04.044"
    ''' <summary>
    ''' The constant name jumps from 199 to 201 while the string continues the 2.04.04x run at
    ''' "ProVer2.04.046".
    ''' </summary>
    Public Const DCAP_Version201 As String = "ProVer2.04.046"
    Public Const DCAP_Version202 As String = "ProVer2.04.047"
    Public Const DCAP_Version203 As String = "ProVer2.04.048"
    ''' <summary>
    ''' After "ProVer2.04.048" the string moves to the 2.05 line starting at part 14; per part, 5
    ''' against 4 in the middle part already decides the order.
    ''' </summary>
    Public Const DCAP_Version204 As String = "ProVer2.05.14"
    Public Const DCAP_Version205 As String = "ProVer2.05.15"
    Public Const DCAP_Version206 As String = "ProVer2.05.17"
    Public Const DCAP_Version207 As String = "ProVer2.05.18"
    Public Const DCAP_Version208 As String = "ProVer2.05.19"
    Public Const DCAP_Version209 As String = "ProVer2.05.20"
    Public Const DCAP_Version210 As String = "ProVer2.05.21"
    Public Const DCAP_Version211 As String = "ProVer2.05.22"
    Public Const DCAP_Version212 As String = "ProVer2.05.23"
    Public Const DCAP_Version213 As String = "ProVer2.05.24"
    Public Const DCAP_Version214 As String = "ProVer2.05.25"
    Public Const DCAP_Version215 As String = "ProVer2.05.26"
    Public Const DCAP_Version216 As String = "ProVer2.05.27"
    Public Const DCAP_Version217 As String = "ProVer2.05.28"
    Public Const DCAP_Version218 As String = "ProVer2.05.29"
    Public Const DCAP_Version219 As String = "ProVer2.05.30"
    Public Const DCAP_Version220 As String = "ProVer2.05.31"
    Public Const DCAP_Version221 As String = "ProVer2.05.32"
    Public Const DCAP_Version222 As String = "ProVer2.06.01"
    Public Const DCAP_Version223 As String = "ProVer2.06.02"
    Public Const DCAP_Version224 As String = "ProVer2.06.03"
    Public Const DCAP_Version225 As String = "ProVer2.06.04"
    Public Const DCAP_Version226 As String = "ProVer2.06.05"
    Public Const DCAP_Version227 As String = "ProVer2.06.06"
    Public Const DCAP_Version228 As String = "ProVer2.06.07"
    Public Const DCAP_Version229 As String = "ProVer2.06.08"
    Public Const DCAP_Version230 As String = "ProVer2.06.09"
    Public Const DCAP_Version231 As String = "ProVer2.06.10"
    Public Const DCAP_Version232 As String = "ProVer2.06.11"
    Public Const DCAP_Version233 As String = "ProVer2.06.12"
    Public Const DCAP_Version234 As String = "ProVer2.06.13"
    Public Const DCAP_Version235 As String = "ProVer2.06.14"
    Public Const DCAP_Version236 As String = "ProVer2.06.15"
    Public Const DCAP_Version237 As String = "ProVer2.06.16"
    Public Const DCAP_Version238 As String = "ProVer2.06.17"
    Public Const DCAP_Version239 As String = "ProVer2.06.18"
    Public Const DCAP_Version240 As String = "ProVer2.06.19"
    Public Const DCAP_Version241 As String = "ProVer2.06.20"
    Public Const DCAP_Version242 As String = "ProVer2.06.21"
    Public Const DCAP_Version243 As String = "ProVer2.06.22"
    Public Const DCAP_Version244 As String = "ProVer2.06.23"
    Public Const DCAP_Version245 As String = "ProVer2.06.24"
    Public Const DCAP_Version246 As String = "ProVer2.06.25"
    Public Const DCAP_Version247 As String = "ProVer2.06.26"
    Public Const DCAP_Version248 As String = "ProVer2.06.27"
    Public Const DCAP_Version249 As String = "ProVer2.06.28"
    Public Const DCAP_Version250 As String = "ProVer2.06.29"
    Public Const DCAP_Version251 As String = "ProVer2.06.30"
    Public Const DCAP_Version252 As String = "ProVer2.07.01"
    Public Const DCAP_Version253 As String = "ProVer2.07.02"
    Public Const DCAP_Version254 As String = "ProVer2.07.03"
    Public Const DCAP_Version255 As String = "ProVer2.07.04"
    Public Const DCAP_Version256 As String = "ProVer2.07.05"
    Public Const DCAP_Version257 As String = "ProVer2.07.06"
    Public Const DCAP_Version258 As String = "ProVer2.07.07"
    Public Const DCAP_Version259 As String = "ProVer2.07.08"
    Public Const DCAP_Version260 As String = "ProVer2.07.09"
    Public Const DCAP_Version261 As String = "ProVer2.07.10"
    Public Const DCAP_Version262 As String = "ProVer2.07.11"
    Public Const DCAP_Version263 As String = "ProVer2.07.12"
    Public Const DCAP_Version264 As String = "ProVer2.07.13"
    Public Const DCAP_Version265 As String = "ProVer2.07.14"
    Public Const DCAP_Version266 As String = "ProVer2.07.15"
    Public Const DCAP_Version267 As String = "ProVer2.07.16"
    Public Const DCAP_Version268 As String = "ProVer2.07.17"
    Public Const DCAP_Version269 As String = "ProVer2.08.01"
    Public Const DCAP_Version270 As String = "ProVer2.08.02"
    Public Const DCAP_Version271 As String = "ProVer2.08.03"
    Public Const DCAP_Version272 As String = "ProVer2.08.04"
    Public Const DCAP_Version273 As String = "ProVer2.08.05"
    Public Const DCAP_Version274 As String = "ProVer2.08.06"
    Public Const DCAP_Version275 As String = "ProVer2.08.07"
    Public Const DCAP_Version276 As String = "ProVer2.08.08"
    Public Const DCAP_Version277 As String = "ProVer2.08.09"
    Public Const DCAP_Version278 As String = "ProVer2.08.10"
    Public Const DCAP_Version279 As String = "ProVer2.08.11"
    Public Const DCAP_Version280 As String = "ProVer2.08.12"
    Public Const DCAP_Version281 As String = "ProVer2.08.13"
    Public Const DCAP_Version282 As String = "ProVer2.08.14"
    Public Const DCAP_Version283 As String = "ProVer2.08.15"
    Public Const DCAP_Version284 As String = "ProVer2.08.16"
    Public Const DCAP_Version285 As String = "ProVer2.08.17"
    Public Const DCAP_Version286 As String = "ProVer2.08.18"
    Public Const DCAP_Version287 As String = "ProVer2.08.19"
    Public Const DCAP_Version288 As String = "ProVer2.08.20"
    Public Const DCAP_Version289 As String = "ProVer2.08.21"
    Public Const DCAP_Version290 As String = "ProVer2.08.22"
    Public Const DCAP_Version291 As String = "ProVer2.08.23"
    Public Const DCAP_Version292 As String = "ProVer2.08.24"
    Public Const DCAP_Version293 As String = "ProVer2.08.25"
    Public Const DCAP_Version294 As String = "ProVer2.08.26"
    Public Const DCAP_Version295 As String = "ProVer2.08.27"
    Public Const DCAP_Version296 As String = "ProVer2.08.28"
    Public Const DCAP_Version297 As String = "ProVer2.08.29"
    Public Const DCAP_Version298 As String = "ProVer2.08.30"
    Public Const DCAP_Version299 As String = "ProVer2.08.31"
    Public Const DCAP_Version300 As String = "ProVer2.08.32"
    Public Const DCAP_Version301 As String = "ProVer2.08.33"
    Public Const DCAP_Version302 As String = "ProVer2.08.34"
    Public Const DCAP_Version303 As String = "ProVer2.08.35"
    Public Const DCAP_Version304 As String = "ProVer2.08.36"
    Public Const DCAP_Version305 As String = "ProVer2.08.37"
    ''' <summary>
    ''' A last part of 00 appears here; parsed as an integer it is 0, so "ProVer2.09.00" ranks below
    ''' "ProVer2.09.01" and above every 2.08 entry.
    ''' </summary>
    Public Const DCAP_Version306 As String = "ProVer2.09.00"
    Public Const DCAP_Version307 As String = "ProVer2.09.01"
    Public Const DCAP_Version308 As String = "ProVer2.09.02"
    Public Const DCAP_Version309 As String = "ProVer2.09.03"
    Public Const DCAP_Version310 As String = "ProVer2.09.04"
    Public Const DCAP_Version311 As String = "ProVer2.09.05"
    Public Const DCAP_Version312 As String = "ProVer2.09.06"
    Public Const DCAP_Version313 As String = "ProVer2.09.07"
    Public Const DCAP_Version314 As String = "ProVer2.09.08"
    Public Const DCAP_Version315 As String = "ProVer2.09.09"
    Public Const DCAP_Version316 As String = "ProVer2.09.10"
    Public Const DCAP_Version317 As String = "ProVer2.09.11"
    Public Const DCAP_Version318 As String = "ProVer2.09.12"
    Public Const DCAP_Version319 As String = "ProVer2.09.13"
    Public Const DCAP_Version320 As String = "ProVer2.09.14"
    Public Const DCAP_Version321 As String = "ProVer2.09.15"
    Public Const DCAP_Version322 As String = "ProVer2.09.16"
    Public Const DCAP_Version323 As String = "ProVer2.09.17"
    Public Const DCAP_Version324 As String = "ProVer2.09.18"
    Public Const DCAP_Version325 As String = "ProVer2.09.19"
    Public Const DCAP_Version326 As String = "ProVer2.09.20"
    Public Const DCAP_Version327 As String = "ProVer2.09.21"
    Public Const DCAP_Version328 As String = "ProVer2.09.22"
    Public Const DCAP_Version329 As String = "ProVer2.10.01"
    Public Const DCAP_Version330 As String = "ProVer2.10.02"
    Public Const DCAP_Version331 As String = "ProVer2.10.03"
    Public Const DCAP_Version332 As String = "ProVer2.10.04"
    Public Const DCAP_Version333 As String = "ProVer2.10.05"
    Public Const DCAP_Version334 As String = "ProVer2.10.06"
    Public Const DCAP_Version335 As String = "ProVer2.10.07"
    Public Const DCAP_Version336 As String = "ProVer2.10.08"
    Public Const DCAP_Version337 As String = "ProVer2.10.09"
    Public Const DCAP_Version338 As String = "ProVer2.10.10"
    Public Const DCAP_Version339 As String = "ProVer2.10.11"
    Public Const DCAP_Version340 As String = "ProVer2.10.12"
    Public Const DCAP_Version341 As String = "ProVer2.10.13"
    Public Const DCAP_Version342 As String = "ProVer2.10.14"
    Public Const DCAP_Version343 As String = "ProVer2.10.15"
    Public Const DCAP_Version344 As String = "ProVer2.10.16"
    Public Const DCAP_Version345 As String = "ProVer2.10.17"
    Public Const DCAP_Version346 As String = "ProVer2.10.18"
    Public Const DCAP_Version347 As String = "ProVer2.10.19"
    Public Const DCAP_Version348 As String = "ProVer2.10.20"
    Public Const DCAP_Version349 As String = "ProVer2.10.21"
    Public Const DCAP_Version350 As String = "ProVer2.10.22"
    Public Const DCAP_Version351 As String = "ProVer2.10.23"
    Public Const DCAP_Version352 As String = "ProVer2.10.24"
    Public Const DCAP_Version353 As String = "ProVer2.10.25"
    Public Const DCAP_Version354 As String = "ProVer2.10.26"
    Public Const DCAP_Version355 As String = "ProVer2.10.27"
    Public Const DCAP_Version356 As String = "ProVer2.10.28"
    ''' <summary>
    ''' The 2.11 line runs from 01 to 82 with two-digit third parts throughout, so within this run
    ''' ordinal and integer comparison give the same order.
    ''' </summary>
    Public Const DCAP_Version357 As String = "ProVer2.11.01"
    Public Const DCAP_Version358 As String = "ProVer2.11.02"
    Public Const DCAP_Version359 As String = "ProVer2.11.03"
    Public Const DCAP_Version360 As String = "ProVer2.11.04"
    Public Const DCAP_Version361 As String = "ProVer2.11.05"
    Public Const DCAP_Version362 As String = "ProVer2.11.06"
    Public Const DCAP_Version363 As String = "ProVer2.11.07"
    Public Const DCAP_Version364 As String = "ProVer2.11.08"
    Public Const DCAP_Version365 As String = "ProVer2.11.09"
    Public Const DCAP_Version366 As String = "ProVer2.11.10"
    Public Const DCAP_Version367 As String = "ProVer2.11.11"
    Public Const DCAP_Version368 As String = "ProVer2.11.12"
    Public Const DCAP_Version369 As String = "ProVer2.11.13"
    Public Const DCAP_Version370 As String = "ProVer2.11.14"
    Public Const DCAP_Version371 As String = "ProVer2.11.15"
    Public Const DCAP_Version372 As String = "ProVer2.11.16"
    Public Const DCAP_Version373 As String = "ProVer2.11.17"
    Public Const DCAP_Version374 As String = "ProVer2.11.18"
    Public Const DCAP_Version375 As String = "ProVer2.11.19"
    Public Const DCAP_Version376 As String = "ProVer2.11.20"
    Public Const DCAP_Version377 As String = "ProVer2.11.21"
    Public Const DCAP_Version378 As String = "ProVer2.11.22"
    Public Const DCAP_Version379 As String = "ProVer2.11.23"
    Public Const DCAP_Version380 As String = "ProVer2.11.24"
    Public Const DCAP_Version381 As String = "ProVer2.11.25"
    Public Const DCAP_Version382 As String = "ProVer2.11.26"
    Public Const DCAP_Version383 As String = "ProVer2.11.27"
    Public Const DCAP_Version384 As String = "ProVer2.11.28"
    Public Const DCAP_Version385 As String = "ProVer2.11.29"
    Public Const DCAP_Version386 As String = "ProVer2.11.30"
    Public Const DCAP_Version387 As String = "ProVer2.11.31"
    Public Const DCAP_Version388 As String = "ProVer2.11.32"
    Public Const DCAP_Version389 As String = "ProVer2.11.33"
    Public Const DCAP_Version390 As String = "ProVer2.11.34"
    Public Const DCAP_Version391 As String = "ProVer2.11.35"
    Public Const DCAP_Version392 As String = "ProVer2.11.36"
    Public Const DCAP_Version393 As String = "ProVer2.11.37"
    Public Const DCAP_Version394 As String = "ProVer2.11.38"
    Public Const DCAP_Version395 As String = "ProVer2.11.39"
    Public Const DCAP_Version396 As String = "ProVer2.11.40"
    Public Const DCAP_Version397 As String = "ProVer2.11.41"
    Public Const DCAP_Version398 As String = "ProVer2.11.42"
    Public Const DCAP_Version399 As String = "ProVer2.11.43"
    Public Const DCAP_Version400 As String = "ProVer2.11.44"
    Public Const DCAP_Version401 As String = "ProVer2.11.45"
    Public Const DCAP_Version402 As String = "ProVer2.11.46"
    Public Const DCAP_Version403 As String = "ProVer2.11.47"
    Public Const DCAP_Version404 As String = "ProVer2.11.48"
    Public Const DCAP_Version405 As String = "ProVer2.11.49"
    Public Const DCAP_Version406 As String = "ProVer2.11.50"
    Public Const DCAP_Version407 As String = "ProVer2.11.51"
    Public Const DCAP_Version408 As String = "ProVer2.11.52"
    Public Const DCAP_Version409 As String = "ProVer2.11.53"
    Public Const DCAP_Version410 As String = "ProVer2.11.54"
    Public Const DCAP_Version411 As String = "ProVer2.11.55"
    Public Const DCAP_Version412 As String = "ProVer2.11.56"
    Public Const DCAP_Version413 As String = "ProVer2.11.57"
    Public Const DCAP_Version414 As String = "ProVer2.11.58"
    Public Const DCAP_Version415 As String = "ProVer2.11.59"
    Public Const DCAP_Version416 As String = "ProVer2.11.60"
    Public Const DCAP_Version417 As String = "ProVer2.11.61"
    Public Const DCAP_Version418 As String = "ProVer2.11.62"
    Public Const DCAP_Version419 As String = "ProVer2.11.63"
    Public Const DCAP_Version420 As String = "ProVer2.11.64"
    Public Const DCAP_Version421 As String = "ProVer2.11.65"
    Public Const DCAP_Version422 As String = "ProVer2.11.66"
    Public Const DCAP_Version423 As String = "ProVer2.11.67"
    Public Const DCAP_Version424 As String = "ProVer2.11.68"
    Public Const DCAP_Version425 As String = "ProVer2.11.69"
    Public Const DCAP_Version426 As String = "ProVer2.11.70"
    Public Const DCAP_Version427 As String = "ProVer2.11.71"
    Public Const DCAP_Version428 As String = "ProVer2.11.72"
    Public Const DCAP_Version429 As String = "ProVer2.11.73"
    Public Const DCAP_Version430 As String = "ProVer2.11.74"
    Public Const DCAP_Version431 As String = "ProVer2.11.75"
    Public Const DCAP_Version432 As String = "ProVer2.11.76"
    Public Const DCAP_Version433 As String = "ProVer2.11.77"
    Public Const DCAP_Version434 As String = "ProVer2.11.78"
    Public Const DCAP_Version435 As String = "ProVer2.11.79"
    Public Const DCAP_Version436 As String = "ProVer2.11.80"
    Public Const DCAP_Version437 As String = "ProVer2.11.81"
    Public Const DCAP_Version438 As String = "ProVer2.11.82"
    ''' <summary>
    ''' The 3.x series begins. "ProVer3.00.01" ranks above "ProVer2.11.82" both by per-part
    ''' comparison, 3 against 2 on the first part, and ordinally, since '3' is above '2' at the
    ''' seventh character.
    ''' </summary>
    Public Const DCAP_Version439 As String = "ProVer3.00.01"
    Public Const DCAP_Version440 As String = "ProVer3.00.02"
    Public Const DCAP_Version441 As String = "ProVer3.00.03"
    Public Const DCAP_Version442 As String = "ProVer3.00.04"
    Public Const DCAP_Version443 As String = "ProVer3.00.05"
    Public Const DCAP_Version444 As String = "ProVer3.00.06"
    Public Const DCAP_Version445 As String = "ProVer3.00.07"
    Public Const DCAP_Version446 As String = "ProVer3.00.08"
    Public Const DCAP_Version447 As String = "ProVer3.00.09"
    Public Const DCAP_Version448 As String = "ProVer3.00.10"
    Public Const DCAP_Version449 As String = "ProVer3.00.11"
    Public Const DCAP_Version450 As String = "ProVer3.00.12"
    Public Const DCAP_Version451 As String = "ProVer3.00.13"
    Public Const DCAP_Version452 As String = "ProVer3.00.14"
    Public Const DCAP_Version453 As String = "ProVer3.00.15"
    Public Const DCAP_Version454 As String = "ProVer3.00.16"
    Public Const DCAP_Version455 As String = "ProVer3.00.17"
    Public Const DCAP_Version456 As String = "ProVer3.00.18"
    Public Const DCAP_Version457 As String = "ProVer3.00.19"
    Public Const DCAP_Version458 As String = "ProVer3.00.20"
    Public Const DCAP_Version459 As String = "ProVer3.00.21"
    Public Const DCAP_Version460 As String = "ProVer3.00.22"
    Public Const DCAP_Version461 As String = "ProVer3.00.23"
    Public Const DCAP_Version462 As String = "ProVer3.00.24"
    Public Const DCAP_Version463 As String = "ProVer3.00.25"
    Public Const DCAP_Version464 As String = "ProVer3.00.26"
    Public Const DCAP_Version465 As String = "ProVer3.00.27"
    Public Const DCAP_Version466 As String = "ProVer3.00.28"
    Public Const DCAP_Version467 As String = "ProVer3.00.29"
    Public Const DCAP_Version468 As String = "ProVer3.00.30"
    Public Const DCAP_Version469 As String = "ProVer3.00.31"
    ''' <summary>
    ''' The middle part turns over from 00 to 01 with a third part of 00, so this entry ranks above
    ''' "ProVer3.00.31" on the second part.
    ''' </summary>
    Public Const DCAP_Version470 As String = "ProVer3.01.00"
    Public Const DCAP_Version471 As String = "ProVer3.01.01"
    Public Const DCAP_Version472 As String = "ProVer3.01.02"
    Public Const DCAP_Version473 As String = "ProVer3.01.03"
    Public Const DCAP_Version474 As String = "ProVer3.01.04"
    Public Const DCAP_Version475 As String = "ProVer3.01.05"
    Public Const DCAP_Version476 As String = "ProVer3.01.06"
    Public Const DCAP_Version477 As String = "ProVer3.01.07"
    Public Const DCAP_Version478 As String = "ProVer3.01.08"
    Public Const DCAP_Version479 As String = "ProVer3.01.09"
    Public Const DCAP_Version480 As String = "ProVer3.01.10"
    Public Const DCAP_Version481 As String = "ProVer3.01.11"
    Public Const DCAP_Version482 As String = "ProVer3.01.12"
    Public Const DCAP_Version483 As String = "ProVer3.01.13"
    Public Const DCAP_Version484 As String = "ProVer3.01.14"
    Public Const DCAP_Version485 As String = "ProVer3.01.15"
    Public Const DCAP_Version486 As String = "ProVer3.01.16"
    Public Const DCAP_Version487 As String = "ProVer3.01.17"
    Public Const DCAP_Version488 As String = "ProVer3.01.18"
    Public Const DCAP_Version489 As String = "ProVer3.01.19"
    Public Const DCAP_Version490 As String = "ProVer3.01.20"
    Public Const DCAP_Version491 As String = "ProVer3.01.21"
    Public Const DCAP_Version492 As String = "ProVer3.01.22"
    Public Const DCAP_Version493 As String = "ProVer3.01.23"
    Public Const DCAP_Version494 As String = "ProVer3.01.24"
    Public Const DCAP_Version495 As String = "ProVer3.01.25"
    Public Const DCAP_Version496 As String = "ProVer3.01.26"
    Public Const DCAP_Version497 As String = "ProVer3.01.27"
    Public Const DCAP_Version498 As String = "ProVer3.01.28"
    Public Const DCAP_Version499 As String = "ProVer3.01.29"
    Public Const DCAP_Version500 As String = "ProVer3.01.30"
    Public Const DCAP_Version501 As String = "ProVer3.01.31"
    Public Const DCAP_Version502 As String = "ProVer3.01.32"
    Public Const DCAP_Version503 As String = "ProVer3.01.33"
    Public Const DCAP_Version504 As String = "ProVer3.01.34"
    Public Const DCAP_Version505 As String = "ProVer3.01.35"
    Public Const DCAP_Version506 As String = "ProVer3.01.36"
    Public Const DCAP_Version507 As String = "ProVer3.01.37"
    Public Const DCAP_Version508 As String = "ProVer3.01.38"
    Public Const DCAP_Version509 As String = "ProVer3.02.01"
    Public Const DCAP_Version510 As String = "ProVer3.02.02"
    ''' <summary>
    ''' The constant name jumps from 510 to 523 while the string is the next step after
    ''' "ProVer3.02.02", so the name's number is no guide to how many versions lie between two
    ''' entries.
    ''' </summary>
    Public Const DCAP_Version523 As String = "ProVer3.02.03"
    ''' <summary>
    ''' Name jumps again, from 523 to 531, as the string moves to the 3.03 line.
    ''' </summary>
    Public Const DCAP_Version531 As String = "ProVer3.03.01"
    Public Const DCAP_Version532 As String = "ProVer3.03.02"
    Public Const DCAP_Version533 As String = "ProVer3.03.03"
    Public Const DCAP_Version534 As String = "ProVer3.03.04"
    Public Const DCAP_Version535 As String = "ProVer3.03.05"
    Public Const DCAP_Version536 As String = "ProVer3.03.06"
    Public Const DCAP_Version537 As String = "ProVer3.03.07"
    Public Const DCAP_Version538 As String = "ProVer3.03.08"
    Public Const DCAP_Version539 As String = "ProVer3.03.09"
    ''' <summary>
    ''' Name goes from 539 to 541 as the string moves to the 3.04 line at "ProVer3.04.01".
    ''' </summary>
    Public Const DCAP_Version541 As String = "ProVer3.04.01"
    Public Const DCAP_Version542 As String = "ProVer3.04.02"
    Public Const DCAP_Version543 As String = "ProVer3.04.03"
    Public Const DCAP_Version544 As String = "ProVer3.04.04"
    Public Const DCAP_Version545 As String = "ProVer3.04.05"
    Public Const DCAP_Version546 As String = "ProVer3.04.06"
    Public Const DCAP_Version547 As String = "ProVer3.04.07"
    Public Const DCAP_Version548 As String = "ProVer3.04.08"
    Public Const DCAP_Version549 As String = "ProVer3.04.09"
    Public Const DCAP_Version550 As String = "ProVer3.04.10"
    Public Const DCAP_Version551 As String = "ProVer3.04.11"
    Public Const DCAP_Version552 As String = "ProVer3.04.12"
    Public Const DCAP_Version553 As String = "ProVer3.04.13"
    Public Const DCAP_Version554 As String = "ProVer3.04.14"
    Public Const DCAP_Version555 As String = "ProVer3.04.15"
    Public Const DCAP_Version556 As String = "ProVer3.04.16"
    Public Const DCAP_Version557 As String = "ProVer3.04.17"
    Public Const DCAP_Version558 As String = "ProVer3.04.18"
    Public Const DCAP_Version559 As String = "ProVer3.04.19"
    Public Const DCAP_Version560 As String = "ProVer3.04.20"
    Public Const DCAP_Version561 As String = "ProVer3.04.21"
    Public Const DCAP_Version562 As String = "ProVer3.04.22"
    Public Const DCAP_Version563 As String = "ProVer3.04.23"
    Public Const DCAP_Version564 As String = "ProVer3.04.24"
    Public Const DCAP_Version565 As String = "ProVer3.04.25"
    Public Const DCAP_Version566 As String = "ProVer3.04.26"
    Public Const DCAP_Version567 As String = "ProVer3.04.27"
    Public Const DCAP_Version568 As String = "ProVer3.04.28"
    Public Const DCAP_Version569 As String = "ProVer3.04.29"
    Public Const DCAP_Version570 As String = "ProVer3.04.30"
    Public Const DCAP_Version571 As String = "ProVer3.04.31"
    Public Const DCAP_Version572 As String = "ProVer3.04.32"
    Public Const DCAP_Version573 As String = "ProVer3.04.33"
    Public Const DCAP_Version574 As String = "ProVer3.04.34"
    Public Const DCAP_Version575 As String = "ProVer3.04.35"
    ''' <summary>
    ''' Name goes from 575 to 581 as the string moves to the 3.05 line.
    ''' </summary>
    Public Const DCAP_Version581 As String = "ProVer3.05.01"
    Public Const DCAP_Version582 As String = "ProVer3.05.02"
    Public Const DCAP_Version583 As String = "ProVer3.05.03"
    Public Const DCAP_Version584 As String = "ProVer3.05.04"
    Public Const DCAP_Version585 As String = "ProVer3.05.05"
    Public Const DCAP_Version586 As String = "ProVer3.05.06"
    Public Const DCAP_Version587 As String = "ProVer3.05.07"
    Public Const DCAP_Version588 As String = "ProVer3.05.08"
    Public Const DCAP_Version589 As String = "ProVer3.05.09"
    Public Const DCAP_Version590 As String = "ProVer3.05.10"
    Public Const DCAP_Version591 As String = "ProVer3.05.11"
    Public Const DCAP_Version592 As String = "ProVer3.05.12"
    Public Const DCAP_Version593 As String = "ProVer3.05.13"
    Public Const DCAP_Version594 As String = "ProVer3.05.14"
    Public Const DCAP_Version595 As String = "ProVer3.05.15"
    ''' <summary>
    ''' Names run without gaps from 581 to 630 while the strings cross from the 3.05 line into the
    ''' 3.06 line here.
    ''' </summary>
    Public Const DCAP_Version596 As String = "ProVer3.06.01"
    Public Const DCAP_Version597 As String = "ProVer3.06.02"
    Public Const DCAP_Version598 As String = "ProVer3.06.03"
    Public Const DCAP_Version599 As String = "ProVer3.06.04"
    Public Const DCAP_Version600 As String = "ProVer3.06.05"
    Public Const DCAP_Version601 As String = "ProVer3.06.06"
    Public Const DCAP_Version602 As String = "ProVer3.06.07"
    Public Const DCAP_Version603 As String = "ProVer3.06.08"
    Public Const DCAP_Version604 As String = "ProVer3.06.09"
    Public Const DCAP_Version605 As String = "ProVer3.06.10"
    Public Const DCAP_Version606 As String = "ProVer3.06.11"
    Public Const DCAP_Version607 As String = "ProVer3.06.12"
    Public Const DCAP_Version608 As String = "ProVer3.06.13"
    Public Const DCAP_Version609 As String = "ProVer3.06.14"
    Public Const DCAP_Version610 As String = "ProVer3.06.15"
    Public Const DCAP_Version611 As String = "ProVer3.06.16"
    Public Const DCAP_Version612 As String = "ProVer3.06.17"
    Public Const DCAP_Version613 As String = "ProVer3.06.18"
    Public Const DCAP_Version614 As String = "ProVer3.06.19"
    Public Const DCAP_Version615 As String = "ProVer3.06.20"
    Public Const DCAP_Version616 As String = "ProVer3.06.21"
    Public Const DCAP_Version617 As String = "ProVer3.06.22"
    Public Const DCAP_Version618 As String = "ProVer3.06.23"
    Public Const DCAP_Version619 As String = "ProVer3.06.24"
    Public Const DCAP_Version620 As String = "ProVer3.06.25"
    Public Const DCAP_Version621 As String = "ProVer3.06.26"
    Public Const DCAP_Version622 As String = "ProVer3.06.27"
    Public Const DCAP_Version623 As String = "ProVer3.06.28"
    Public Const DCAP_Version624 As String = "ProVer3.06.29"
    Public Const DCAP_Version625 As String = "ProVer3.06.30"
    Public Const DCAP_Version626 As String = "ProVer3.06.31"
    Public Const DCAP_Version627 As String = "ProVer3.06.32"
    Public Const DCAP_Version628 As String = "ProVer3.06.33"
    Public Const DCAP_Version629 As String = "ProVer3.06.34"
    ''' <summary>
    ''' The highest string in this table, both ordinally among the "ProVer3" entries and part by
    ''' part; a version string beyond it equals no constant here.
    ''' </summary>
    Public Const DCAP_Version630 As String = "ProVer3.06.35"


#End Region

#Region "テキスト図形関連のデータ"

    ''' <summary>
    ''' Five '#' characters. Because this text is contained in strSeparatorNew, a search for it also
    ''' succeeds inside text that uses the longer separator, so checks for strSeparatorNew have to
    ''' come first.
    ''' </summary>
    Public Const strSeparator As String = "#####"
    ''' <summary>
    ''' Fifteen '#' characters, exactly three copies of strSeparator back to back; splitting this
    ''' text on strSeparator with String.Split gives four empty strings, so data divided by this
    ''' separator cannot be read by splitting on the short one.
    ''' </summary>
    Public Const strSeparatorNew As String = "###############"
    ''' <summary>
    ''' A fixed literal; any exact match against it depends on the text staying identical, so
    ''' changing it stops data tagged with the old text from matching.
    ''' </summary>
    Public Const strRichTextFormat As String = "PhotomasterRichTextFormat"

#End Region

#Region "バージョン"

    ''' <summary>
    ''' Ordinally this sorts before the "ProVer2" and "ProVer3" strings, because at the seventh
    ''' character '1' is below '2' and '3'; compared part by part as integers it is 100.00.00, above
    ''' every entry in the version table.
    ''' </summary>
    Public Const DCAP_VersionNoLimit As String = "ProVer100.00.00"     'Photopackageのバージョンを表す定数

#End Region

#Region "ファイルセーブに関わる文字列"

    ''' <summary>
    ''' Uses the single Roman-numeral character Ⅱ (U+2161), which makes this string 11 characters
    ''' long.
    ''' </summary>
    Public Const m_RegWordHeaderName As String = "フォトマスターⅡ登録語"
    Public Const m_RegWordHeaderNameEx As String = "フォトマスターII登録語"
    ''' <summary>
    ''' Starts as Nothing and keeps its last value for the life of the process; this and the album
    ''' path fields below are independent, so setting one never updates another.
    ''' </summary>
    Public m_AlbumFolderPath As String      'アルバムの保存される親フォルダーを保存するための変数
    ''' <summary>
    ''' Separate from m_AlbumFolderPath, so a manual save can use a different parent folder without
    ''' disturbing the folder recorded there.
    ''' </summary>
    Public m_AlbumSaveParentFolderPath As String    '手動セーブで新規にアルバムをセーブするときに使われる親フォルダーの値を記録する変数
    'パノラマモードでアルバムファイルを作成する際に使用するアルバムの親フォルダーを記録するための変数
    Public m_AlbumFrameSaveParentFolderPath As String
    ''' <summary>
    ''' Like the other album name and path fields here, it holds only the most recent assignment, so
    ''' a value from one album carries into the next operation unless it is reassigned first.
    ''' </summary>
    Public m_AlbumPath As String    'アルバム作成時のアルバムフォルダーパスを保存するための変数
    Public m_AlbumName As String        'アルバム作成時のアルバム名を保存するための変数
    ''' <summary>
    ''' Kept apart from m_AlbumFramePath on the next line; writing one leaves the other unchanged.
    ''' </summary>
    Public m_AlbumFrameFolderPath As String 'アルバムフレームの保存されているフォルダーパスを保存するための変数
    Public m_AlbumFramePath As String   'アルバム保存時のフレームフォルダーパスを保存するための変数
    Public m_AlbumFrameName As String    'アルバム作成時のアルバムフレーム名を保存するための変数
    ''' <summary>
    ''' Starts as Nothing; since it is shared, a path from an earlier new album remains until the
    ''' next new-album save replaces it.
    ''' </summary>
    Public m_NewAlbumDataPath As String     '新規作成中アルバムを保存する時のパスを保存するための変数
    ''' <summary>
    ''' Folder and file name are held in separate fields, so a full path has to be built from both,
    ''' for example with System.IO.Path.Combine, which also adds the directory separator when the
    ''' folder has none at its end.
    ''' </summary>
    Public m_LayoutSettingFolderPath As String  '写真レイアウト情報ファイルが作成されるフォルダーパスを保存するための変数
    Public m_LayoutSettingFileName As String    '写真レイアウト情報ファイルが作成されるフォルダーパスを保存するための変数
    ''' <summary>
    ''' Paired with m_MamezuOpenFolderPath; the name and folder are stored separately and both start
    ''' as Nothing, so a full path is only available once both have been set.
    ''' </summary>
    Public m_MamezuOpenFileName As String    '写真一覧を開く時に開いたビンファイル名を記録しておく変数
    Public m_MamezuOpenFolderPath As String  '写真一覧を開く時に開いたビンファイルのフォルダーパスを記録しておく変数
    ''' <summary>
    ''' Folder and file name are stored separately from the open pair above, so saving to one
    ''' location leaves the remembered open location as it was.
    ''' </summary>
    Public m_ExcelSaveFileName As String    '写真一覧をエクセルに保存したビンファイル名を記録しておく変数
    Public m_ExcelSaveFolderPath As String  '写真一覧をエクセルに保存したビンファイルのフォルダーパスを記録しておく変数
    ''' <summary>
    ''' Another name-plus-folder pair; combine both to get the file location, and expect Nothing in
    ''' either field until something assigns it.
    ''' </summary>
    Public m_RegWordFolderPath As String    '登録語のビンファイルのフォルダーパスを記録しておく変数
    Public m_RegWordFileName As String  '登録語のビンファイル名を記録しておく変数
    ''' <summary>
    ''' Folder and file name kept apart in the same way as the other settings pairs.
    ''' </summary>
    Public m_ShortCutKeysFolderPath As String   'ショートカットキーの設定情報を記録したビンファイルのフォルダーパスを記録しておく変数
    Public m_ShortCutKeysFileName As String     'ショートカットキーの設定情報を記録したビンファイル名を記録しておく変数
    ''' <summary>
    ''' Folder and file name kept apart in the same way as the other settings pairs; the BKBoard
    ''' name is used as it stands.
    ''' </summary>
    Public m_BKBoardStyleInfoFolderPath As String   'BKボード状態情報を記録したビンファイルのフォルダーパスを記録しておく変数
    Public m_BKBoardStyleInfoFileName As String     'BKボード状態情報を記録したビンファイル名を記録しておく変数
    ''' <summary>
    ''' Open and save folders for panorama mode are separate fields, so opening a frame from one
    ''' place does not change where the created album goes.
    ''' </summary>
    Public m_PanoramaOpenFolderPath As String       'パノラマモードにおいてアルバムフレームとして使用するファイルのフォルダーパスを記録しておく変数
    Public m_PanoramaSaveFolderPath As String       'パノラマモードにおいて作成したアルバムが保存されるフォルダーパスを記録しておく変数
    ''' <summary>
    ''' Starts as Nothing like the other path fields and persists until reassigned.
    ''' </summary>
    Public m_OptionSettingFolderPath As String      'オプションにおいて行った設定情報が保存されるフォルダーパスを記録しておく変数
    Public m_PackageSettingFolderPath As String     'パッケージ設定
    Public m_PackageSettingFilePath As String       'パッケージ設定
    ''' <summary>
    ''' Logo open and save folders are independent fields, so each remembers its own last location.
    ''' </summary>
    Public m_LogoOpenFolderPath As String          'ロゴオープンフォルダーパス記録
    Public m_LogoSaveFolderPath As String           'ロゴをセーブする時のフォルダーパスを記録
    'パノラマ親子アルバムの保存DATAに仕込む比較用写真の保存される「合成前写真」フォルダー名(保存される親フォルダーはアルバムと同フォルダーに保存される)
    Public m_PanoramaOrgPicSaveFolderName As String
    ''' <summary>
    ''' Same folder-plus-name split as the other settings pairs; both start as Nothing until
    ''' assigned.
    ''' </summary>
    Public m_AutoLevelCorrectConditionFolderPath As String
    Public m_AutoLevelCorrectConditionFileName As String
    ''' <summary>
    ''' Fixed value available for m_PanoramaOrgPicSaveFolderName declared above; that variable has
    ''' no initializer, so it starts as Nothing and only holds this text once code assigns it.
    ''' </summary>
    Public Const m_PanoramaOrgPicSaveFolderNamePreSet As String = "合成前写真"
    'レイアウトモードでの写真一時移動先フォルダー名
    Public Const m_TempPhotomasterFolderName As String = "TempPhotomaster"
    'テンポラリーフォルダー内に保存される「テンポラリーフォルダーPathを保存するためのテキストファイル名」
    Public Const m_PhotomasterBackUpAlbumPathFileName As String = "TempPhotomasterAlbumPath.txt"
    'テンポラリーフォルダー内に保存される「アルバムのBackupファイルを保存するためのフォルダー」
    Public Const m_PhotomasterBackUpFolderName As String = "PhotomasterBackUp"
    ''' <summary>
    ''' A readable label meaning "all image files"; as a Const its text is compiled into every place
    ''' that refers to it.
    ''' </summary>
    Public Const m_AllPic As String = "すべての画像ファイル"
    'オートセーブで作成される一時保存バックアップフォルダー名
    Public Const m_AlbumTempDataBackUpFolderName As String = "AlbumTempDataBackUp"

#End Region

#Region "自動保存に関連する関数"

    ''' <summary>
    ''' Private and Nothing until assigned, so only code in this module can set or read it, and it
    ''' keeps the last message until something overwrites it.
    ''' </summary>
    Private emAutoShapeSaveErrorMessage As String
    ''' <summary>
    ''' Starts as Nothing and keeps the most recent folder for the life of the process, so a later
    ''' save sees the earlier folder unless it is reassigned.
    ''' </summary>
    Public m_frmThumbNailPicEditSaveAsFolderPath As String  '写真セットアルバムのセーブの際のPhotoSetフォルダーパスを記録しておく変数

#End Region

End Module
End Namespace
