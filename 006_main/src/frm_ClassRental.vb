' Lets the user choose a class and passes its department, grade and class to the shared rental
' form instance `frm_21_Rental.frm_21_RentalInstance`. On load it reads optional settings from an
' XML file next to the executable and stores two connection strings. It then fills the class combo
' box from grouped student rows. Find parses the combo text back into its parts, writes them to
' the rental form and closes, while Exit only sets that form's colour. With `KeyPreview` on, typed
' characters gather in `txt_BarCode` so that a ten-character code plus Enter can switch the rental
' form's mode.
Imports System.Data.SqlClient

Public Class frm_ClassRental
	Private Cn As New SqlConnection
	Private SQL As SqlCommand
	Private Cn2 As New SqlConnection
	Private SQL2 As SqlCommand

	Private School_Mode As Integer		'環境 'デフォルト'0'(１高専含む)
	Private Strubg As String			'マスタ出力先
	Private School As String = Application.StartupPath & "\SpJrConfig.xml"
	Private LOCAL_MSG(33) As String
	Private Flg_Cancel As Integer
	Private Flg_YmdRep As Integer
	Public OwnerFormName As String			'呼び出し元のフォーム名
    Private Connection As String
    Private Connection_Kanendo As String

	Private Sub frm_ClassRental_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		KeyPreview = True
		If System.IO.File.Exists(School) = True Then
			Dim flg_mode As Integer = 1
			' Each matching element's text goes through `CInt`, so `Mode`, `Flg_Cancel` and
			' `Flg_YmdRep` must hold integers or loading throws.
			Using M_R As New Xml.XmlTextReader(School)

			Do While M_R.Read
				Select Case M_R.LocalName
					Case "Mode"
						School_Mode = CInt(M_R.ReadString)			'環境 'デフォルト'0'(１高専含む)
				End Select
				If M_R.LocalName = "UseMstDir" Then
					Strubg = M_R.ReadString
				End If
				If M_R.LocalName = "Flg_Cancel" Then
					Flg_Cancel = CInt(M_R.ReadString)
				End If
				If M_R.LocalName = "Flg_YmdRep" Then
					Flg_YmdRep = CInt(M_R.ReadString)
				End If
			Loop
			End Using
		End If

		Cn.ConnectionString = MC.Str.GetServerConnection()
		Cn2.ConnectionString = MC.Str.GetKanendoConnection()
		' The strings are kept so that `CreateComboBox` can reassign `Cn.ConnectionString` before
		' it opens the connection.
		Connection = Cn.ConnectionString
		Connection_Kanendo = Cn2.ConnectionString

		CreateComboBox()

	End Sub
	''' <summary>
	''' The query groups `T＿生徒` rows by department, grade and class, with nulls mapped to empty
	''' strings, and drops rows that have no class. A department of `学科指定なし` is left out of the
	''' display text, giving for example "2 年 A 組 " instead of "X - 2 年 A 組 ".
	''' </summary>
	Private Sub CreateComboBox()			'Creates  ComboBoxes
		'クラスコンボ作成
		Dim SQL_Str As String = "SELECT ISNULL(学科,'') AS 学科グループ,"
		SQL_Str &= "ISNULL(学年,'') AS 学年グループ,"
		SQL_Str &= " ISNULL(クラス,'') AS クラスグループ "
		SQL_Str &= " FROM T＿生徒 "
		SQL_Str &= "GROUP BY ISNULL(学科,''), ISNULL(学年,''), ISNULL(クラス,'') "
		SQL_Str &= "HAVING (ISNULL(クラス,'')<>'')"
		Dim dr As SqlDataReader
		Cn.ConnectionString = Connection
		SQL = Cn.CreateCommand
		SQL.CommandText = SQL_Str
		If Cn.State = ConnectionState.Closed Then
			Cn.ConnectionString = Connection
			SQL.Connection = Cn
			Cn.Open()
		End If
		dr = SQL.ExecuteReader()
		cmb_Class.Items.Clear()
		' The blank first entry is selected at the end, so no class is chosen by default.
		cmb_Class.Items.Add("")
		While dr.Read()
			If CStr(dr.Item("学科グループ")) = "学科指定なし" Then
				cmb_Class.Items.AddRange(New Object() {"" & CStr(dr.Item("学年グループ")) & " 年 " & CStr(dr.Item("クラスグループ")) & " 組 "})
			Else
				cmb_Class.Items.AddRange(New Object() {CStr(dr.Item("学科グループ")) & " - " & CStr(dr.Item("学年グループ")) & " 年 " & CStr(dr.Item("クラスグループ")) & " 組 "})
			End If
		End While
		dr.Close()
		Cn.Close()
		cmb_Class.SelectedIndex = 0

	End Sub

	Private Sub btn_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Find.Click
		Dim Uketorikumicode As String = ""
		Dim Uketorigakka As String = ""
		Dim Uketorigakunen As String = ""
		Dim UketoriClass As String = ""
		Uketorikumicode = cmb_Class.Text
		' Empty text means the blank entry is still selected.
		If Len(Uketorikumicode) = 0 Then
			MsgBox("貸出対象のクラスが選択されていません。", MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, Text)
			cmb_Class.Focus()
			Exit Sub
		End If

		' Example: "機械 - 2 年 A 組 " gives department "機械" and remainder "2 年 A 組 ". That gives
		' grade "2" and remainder "A 組 ", then class "A". Text without " - " leaves the department
		' as "".
		If InStr(Uketorikumicode, " - ") > 0 Then
			Uketorigakka = Mid(Uketorikumicode, 1, InStr(Uketorikumicode, " - ") - 1)
			Uketorikumicode = Replace(Uketorikumicode, Uketorigakka & " - ", "")
			If InStr(Uketorikumicode, " 年 ") > 0 Then
				Uketorigakunen = Mid(Uketorikumicode, 1, InStr(Uketorikumicode, " 年 ") - 1)
				Uketorikumicode = Replace(Uketorikumicode, Uketorigakunen & " 年 ", "")
			End If
			If InStr(Uketorikumicode, " 組") > 0 Then
				UketoriClass = Mid(Uketorikumicode, 1, InStr(Uketorikumicode, " 組") - 1)
				Uketorikumicode = Replace(Uketorikumicode, UketoriClass & " 組", "")
			End If
		Else
			If InStr(Uketorikumicode, " 年 ") > 0 Then
				Uketorigakunen = Mid(Uketorikumicode, 1, InStr(Uketorikumicode, " 年 ") - 1)
				Uketorikumicode = Replace(Uketorikumicode, Uketorigakunen & " 年 ", "")
			End If
			If InStr(Uketorikumicode, " 組") > 0 Then
				UketoriClass = Mid(Uketorikumicode, 1, InStr(Uketorikumicode, " 組") - 1)
				Uketorikumicode = Replace(Uketorikumicode, UketoriClass & " 組", "")
			End If
		End If

		frm_21_Rental.frm_21_RentalInstance.Uketorigakka = Uketorigakka
		' `CInt` needs the parsed grade to be numeric, so any combo text without a numeric grade
		' before " 年 " fails here.
		frm_21_Rental.frm_21_RentalInstance.Uketorigakunen = CInt(Uketorigakunen)
		frm_21_Rental.frm_21_RentalInstance.UketoriClass = UketoriClass
		frm_21_Rental.frm_21_RentalInstance.Cls = 1

		' Focus goes to the student code box or the batch code box, depending on whether the
		' rental form shows `Group_Code`.
		If frm_21_Rental.frm_21_RentalInstance.Group_Code.Visible = False Then
			'生徒
			frm_21_Rental.frm_21_RentalInstance.txt_GuestCode.Focus()
		Else
			'一括
			frm_21_Rental.frm_21_RentalInstance.txt_AllCode.Focus()
		End If

		' Honeydew marks a class selection, while Exit sets AliceBlue.
		frm_21_Rental.frm_21_RentalInstance.UBackColor = Color.Honeydew
		Close()
	End Sub

	Private Sub btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Exit.Click
		frm_21_Rental.frm_21_RentalInstance.UBackColor = Color.AliceBlue
		Close()
	End Sub

	Private Sub frm_ClassRental_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		Dim str_bar As String

		' `Chr(Keys.Enter)` is the carriage return that ends a scan or a typed entry.
		If e.KeyChar = Chr(Keys.Enter) Then

			If txt_BarCode.Text.Length = 10 Then
				'バーコードの場合
				str_bar = txt_BarCode.Text
				txt_BarCode.Text = ""
				' A ten-character code that matches neither value is simply discarded.
				Select Case str_bar
					Case Is = "F000000001"
						frm_21_Rental.frm_21_RentalInstance.Cls = 1
						frm_21_Rental.frm_21_RentalInstance.lbl_Proc.Text = frm_21_Rental.frm_21_RentalInstance.m_LOCAL_MSG(10)
						Me.Close()
					Case Is = "F000000002"
						frm_21_Rental.frm_21_RentalInstance.Cls = 0
						frm_21_Rental.frm_21_RentalInstance.lbl_Proc.Text = frm_21_Rental.frm_21_RentalInstance.m_LOCAL_MSG(11)
						Me.Close()
				End Select
				e.Handled = True
			Else
				txt_BarCode.Text = ""
				' Enter with any other buffer length clears the buffer and moves focus to the next
				' control, as if Tab had been pressed.
				Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
				e.Handled = True
			End If
		Else
			'キーボード入力の場合
			txt_BarCode.Text = txt_BarCode.Text & e.KeyChar		'キーボードから入力された文字を追加

		End If

	End Sub

End Class
