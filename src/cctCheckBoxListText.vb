' Shows a list of checkboxes built from a comma-separated "code,text,code,text" string and reports
' the codes of the checked boxes as a comma-joined string. Setting Item or ShowCode runs
' msub_setValue, which parses the string through mfnc_objDataTable, rebuilds the checkboxes and
' resets the parallel code and checked arrays. Each checkbox's Tag holds its array index, so
' chk_Click can flip the matching flag, and CODES reads those flags back. Set RepeatDirection and
' the two interval properties before Item or ShowCode, because they only affect the next rebuild.
Option Strict On
Option Explicit On

Imports System.Windows.Forms

<System.Drawing.ToolboxBitmap(GetType(cctCheckBoxListText), "cctCheckBoxList.bmp")> _
Public Class cctCheckBoxListText
	Inherits System.Windows.Forms.UserControl

	Private m_strItem As String
	''' <summary>
	''' Code display mode: -1 hides codes, 0 pads every code to the longest code's LenB, and a
	''' positive value is the padded width.
	''' </summary>
	Private m_intShowCode As Integer = -1			'コードを表示しないデフォルト
	Private m_strCode As String()		 			'コード
	''' <summary>
	''' Highest valid index into m_strCode and m_blnChecked, not a count; -1 means there are no
	''' items.
	''' </summary>
	Private m_intControlCNT As Integer = -1	'項目数
	Private m_blnChecked As Boolean()				'コントロール選択有無
	Private m_blnRepeatDirection As Boolean = False		'コントロールの表示方向デフォルト(True=横,False=縦)
	Private m_intVerticalInterval As Integer = 0		'縦方向の間隔
	Private m_intHorizontalInterval As Integer = 0		'横方向の間隔
	''' <summary>
	''' Reused for each checkbox as it is created, so after a rebuild it refers only to the last
	''' one.
	''' </summary>
	Private WithEvents chk As System.Windows.Forms.CheckBox

	Public Sub New()
		Me.BackColor = System.Drawing.Color.LightYellow
	End Sub

	'************************************************************
	'名    称：mfnc_objDataTable
	'機    能：入力されたItem文字列からDataTableを作成する
	'************************************************************
	Private Function mfnc_objDataTable() As DataTable
		Dim strALL() As String
		Dim i As Integer
		Dim objColumn As DataColumn
		Dim objRow As DataRow
		Dim objTable As DataTable

		If m_strItem Is Nothing OrElse m_strItem.Trim = "" Then
			Return Nothing
		End If

		strALL = m_strItem.Split(","c)

		' Codes and texts must come in pairs; for example "A,Apple,B" splits into 3 parts,
		' Int(1.5)*2 = 2 ≠ 3, so no table is built.
		If Int(strALL.Length / 2) * 2 <> strALL.Length Then
			Return Nothing
		End If

		'DataTable作成 
		objTable = New DataTable

		'列定義行(縦)作成
		'最初にコード、次に値にする決まり
		objColumn = New DataColumn
		objTable.Columns.Add(objColumn)
		objColumn = New DataColumn 
		objTable.Columns.Add(objColumn)

		objRow = objTable.NewRow

		For i = 0 To strALL.Length - 1
			' Even indexes are codes and start a new row; the finished previous row is added
			' first. "A,Apple,B,Banana" gives the rows (A,Apple) and (B,Banana).
			If Int(i / 2) * 2 = i Then
				If i <> 0 Then
					objTable.Rows.Add(objRow)
					objRow = objTable.NewRow
				End If
				objRow(0) = strALL(i)
			Else
				objRow(1) = strALL(i)
			End If
		Next

		' Adds the last pair, which the loop never pushes.
		objTable.Rows.Add(objRow)
		Return objTable

	End Function

	'*****************************************************************
	' 処理概要：値をセットする　NEW 2002/01/15)
	' 関数名：msub_setValue
	' 引き数：なし 
	' 戻り値：なし
	'*****************************************************************
	Private Sub msub_setValue()
		'コントロール初期化
		Dim i As Integer
		Dim intLen As Integer
		Dim objTable As DataTable = mfnc_objDataTable
		Dim intTop As Integer = 0
		Dim intLeft As Integer = 0
		Dim strTemp As String = ""
		Dim strTemp2 As String = ""
		' Clears the LightYellow set in the constructor, so the background falls back to its
		' default.
		Me.BackColor = System.Drawing.Color.Empty

		'既存のチェックボックスを削除
		For i = Me.Controls.Count - 1 To 0 Step -1
			If TypeOf Me.Controls(i) Is CheckBox Then
				Me.Controls(i).Dispose()
			End If
		Next i
		m_strCode = Nothing
		m_blnChecked = Nothing
		m_intControlCNT = -1

		'項目をコントロールに登録
		If objTable IsNot Nothing Then
			'コード長調査 
			m_intControlCNT = objTable.Rows.Count - 1
			' Example: codes "1" and "10" give intLen 2, so "1" is padded with one space. A
			' positive ShowCode must be at least each code's LenB, or the Space count goes
			' negative.
			If m_intShowCode = 0 Then		'0の場合は、最大コードから計算
				For i = 0 To objTable.Rows.Count - 1
					If intLen < Me.LenB(objTable.Rows(i)(0).ToString.Trim) Then
						intLen = Me.LenB(objTable.Rows(i)(0).ToString.Trim)
					End If
				Next
			Else
				intLen = m_intShowCode		  		'プロパティに設定された値を長さにする  
			End If
			'項目をコントロールに登録
			For i = 0 To objTable.Rows.Count - 1
				' Grows both arrays by one each time; new flags start False, so every rebuilt item
				' is unchecked.
				ReDim Preserve m_strCode(i)
				ReDim Preserve m_blnChecked(i)
				m_strCode(i) = objTable.Rows(i)(0).ToString.Trim
				chk = New System.Windows.Forms.CheckBox()
				Me.Controls.Add(chk)
				AddHandler chk.Click, AddressOf chk_Click
				' The index stored here is how chk_Click finds this box's flag.
				chk.Tag = i
				strTemp = m_strCode(i)
				strTemp2 = objTable.Rows(i)(1).ToString.Trim
				If m_intShowCode >= 0 Then
					strTemp2 = strTemp & Space(intLen - Me.LenB(strTemp)) & "：" & strTemp2
				End If
				chk.Text = strTemp2
				chk.AutoSize = True
				' Widens the autosized box by 5%, for example 100 becomes 105.
				chk.Width = CInt(chk.Width * 1.05)		'テキストが長い場合に枠が小さくなるのを防ぐ 
				'表示方向
				If m_blnRepeatDirection = True Then		'横
					chk.Top = 0
					chk.Left = intLeft
					' Next box starts after this one's width plus the horizontal gap; vertical
					' layout advances by height the same way.
					intLeft += chk.Width + m_intHorizontalInterval
				Else	   			 					'縦
					chk.Left = 0
					chk.Top = intTop
					intTop += chk.Height + m_intVerticalInterval
				End If
			Next i
		End If

	End Sub

	Private Sub chk_Click(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim chk As CheckBox = CType(sender, CheckBox)
		' Toggles the stored flag on each click instead of reading the box's Checked state.
		If m_blnChecked(CInt(chk.Tag)) = True Then
			m_blnChecked(CInt(chk.Tag)) = False
		Else
			m_blnChecked(CInt(chk.Tag)) = True
		End If
	End Sub

	'************************************************************
	'名    称：LenB
	'機    能：半角・全角を考慮した時の文字列の長さを取得する
	'************************************************************
	Public Function LenB(ByVal stTarget As String) As Integer
		' Shift_JIS byte count: half-width characters count 1 and full-width characters count 2,
		' so "A" is 1 and "あ" is 2.
		Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
	End Function

	'************************************************************
	'名    称：mfnc_strRET
	'機    能：チェックされたコードを","区切りで返す
	'************************************************************
	Private Function mfnc_strRET() As String
		'チェックボックスにチェックが入っているもののコードを返す
		Dim i As Integer, strRET As String = ""
		' Upper bound is inclusive; with -1 the loop is skipped and the result is "".
		For i = 0 To m_intControlCNT
			If m_blnChecked(i) Then
				strRET &= "," & m_strCode(i)
			End If
		Next i
		' Each match is prefixed with a comma, so for example ",A,C" becomes "A,C".
		Return Mid(strRET, 2)			 '先頭の","を消去
	End Function

	'************************************************************
	'[Item(String)]：項目をセットする
	'************************************************************
	Public WriteOnly Property Item() As String
		Set(ByVal Value As String)
			m_strItem = Value
			Call msub_setValue()
		End Set
	End Property

	'************************************************************
	'[ShowCode]：コードを表示するかどうか
	'				-1:コードを表示しない/0:最大のコード長にする/
	'				1以上:そのまま代入
	'************************************************************
	Public WriteOnly Property ShowCode() As Integer
		Set(ByVal Value As Integer)
			m_intShowCode = Value
			Call msub_setValue()
		End Set
	End Property

	'************************************************************
	'[Codes]：チェックされたコードを取得する
	'************************************************************
	Public ReadOnly Property CODES() As String
		Get
			Return mfnc_strRET()
		End Get
	End Property

	'************************************************************
	'[RepeatDirection]：コントロールの表示方向
	'						True:横 / False:縦
	'************************************************************
	Public WriteOnly Property RepeatDirection() As Boolean
		Set(ByVal Value As Boolean)
			' Stores the value only; no rebuild happens here.
			m_blnRepeatDirection = Value
		End Set
	End Property

	'************************************************************
	'[VerticalInterval]：縦方向の間隔
	'************************************************************
	Public WriteOnly Property VerticalInterval() As Integer
		Set(ByVal Value As Integer)
			m_intVerticalInterval = Value
		End Set
	End Property

	'************************************************************
	'[HorizontalInterval]：横方向の間隔
	'************************************************************
	Public WriteOnly Property HorizontalInterval() As Integer
		Set(ByVal Value As Integer)
			m_intHorizontalInterval = Value
		End Set
	End Property

End Class

''' <summary>
''' Holds a constant shared across this assembly.
''' </summary>
Friend Module gbas_Const
	Public Const gcst_intCharWidth As Integer = 7			'フォントの横幅(9ptで7)
End Module
