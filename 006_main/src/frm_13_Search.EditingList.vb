Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Text

Partial Public Class frm_13_Search
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' When Flg_Yoyaku is 1, both queries add a 予約 column holding the reservation icon path.
	''' </summary>
	Dim Flg_Yoyaku As Integer
	
    ''' <summary>
    ''' Connection is the connection string shared by Set_SQL, getDataCount, getData and
    ''' CreateGrid_editingList.
    ''' </summary>
    Dim Connection As String
    ''' <summary>
    ''' dtSet holds the "検索" table that each query fills and that Grid_Search is bound to.
    ''' </summary>
    Dim dtSet As DataSet
    ''' <summary>
    ''' ImagePath is the folder prefix placed in front of the Zoom image file names inside the SQL
    ''' string literals.
    ''' </summary>
    Dim ImagePath As String

    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    Friend WithEvents tblSearch As System.Data.DataTable
    Friend WithEvents cob_item1 As System.Windows.Forms.ComboBox
    Friend WithEvents txt_start1 As System.Windows.Forms.TextBox
	
	''' <summary>
	''' On success the function returns the Long default of 0, and on an exception it returns
	''' Err.Number. Both outcomes rebind Grid_Search to dtSet's "検索" table.
	''' </summary>
	Private Function CreateGrid_editingList(ByVal sWhere As String) As Long
		
		Dim DA As SqlDataAdapter
		Dim cn As New SqlConnection
		
		' After the first search, tblSearch is the same table as dtSet.Tables("検索"). Clearing it
		' here stops Fill from adding a second copy of the rows.
		tblSearch.Rows.Clear()
		
		If tblSearch.Columns.Count = 0 Then
			
			tblSearch.Clear()
			tblSearch.Columns.Clear()
			
			With tblSearch.Columns
				.Add(New DataColumn("書名", GetType(String)))
				.Add(New DataColumn("著者名", GetType(String)))
				.Add(New DataColumn("出版社", GetType(String)))
				.Add(New DataColumn("蔵書数", GetType(Long)))
				.Add(New DataColumn("詳細", GetType(String)))
				.Add(New DataColumn("ID", GetType(Long)))
				.Add(New DataColumn("帯出禁止数", GetType(Long)))
			End With
			
		End If
		
		Dim sSQL As String

		sSQL = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
		sSQL = sSQL & "Ｔ＿図書詳細.著者名, " & vbCrLf
		sSQL = sSQL & "Ｔ＿図書詳細.出版社, " & vbCrLf
		' The first matching case picks the icon. For example, with 蔵書数 2, 貸出冊数 2, 貸出可能冊数 0 and
		' 帯出禁止カウント 0, the first two tests fail and the third gives Zoom_4.bmp.
		sSQL = sSQL & "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & ImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ= 1 AND Ｔ＿図書.不明図書フラグ= 0,'" & ImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ= 0 AND Ｔ＿図書.不明図書フラグ= 1,'" & ImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & ImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & ImagePath & "Zoom.bmp','" & ImagePath & "Zoom_4.bmp')))))))) AS 詳細, " & vbCrLf
		If Flg_Yoyaku = 1 Then
			sSQL = sSQL & "('" & ImagePath & "Zoom.jpg') AS 予約, " & vbCrLf
		End If
		sSQL = sSQL & "Ｔ＿図書詳細.ID, " & vbCrLf
		sSQL = sSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント "
		sSQL = sSQL & "FROM (Ｔ＿図書 " & vbCrLf
		sSQL = sSQL & "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
		sSQL = sSQL & "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf
		' Trim is used only for the emptiness test. A non-empty sWhere is inserted exactly as
		' given.
		If Not sWhere.Trim = "" Then
            sSQL = sSQL & "WHERE " & sWhere & " AND T＿図書.除籍フラグ= 0 "
		Else
            sSQL = sSQL & "WHERE T＿図書.除籍フラグ= 0 "

		End If

        ' Every column the 詳細 expression reads is in the GROUP BY, so the expression is valid for
        ' each group. The kana columns are grouped as well.
        sSQL = sSQL & "GROUP BY "
        sSQL = sSQL & "Ｔ＿図書詳細.書名, " & vbCrLf
        sSQL = sSQL & "Ｔ＿図書詳細.著者名, " & vbCrLf
        sSQL = sSQL & "Ｔ＿図書詳細.出版社, " & vbCrLf
        sSQL = sSQL & "Ｔ＿図書詳細.ID, " & vbCrLf
        sSQL = sSQL & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
        sSQL = sSQL & "Ｑ＿貸出可能冊数.貸出可能冊数, " & vbCrLf
        sSQL = sSQL & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
        sSQL = sSQL & "Ｑ＿貸出可能冊数.貸出冊数, " & vbCrLf
        sSQL = sSQL & "Ｔ＿図書.除籍フラグ, " & vbCrLf
        sSQL = sSQL & "Ｔ＿図書.不明図書フラグ, " & vbCrLf

        sSQL = sSQL & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        sSQL = sSQL & "Ｔ＿図書詳細.著者名かな " & vbCrLf


        If tblSearch.Columns.Count = 0 Then
        End If
        Try
            cn.ConnectionString = Connection
            DA = New SqlDataAdapter(sSQL, cn)
            ' When given a table name, Fill adds rows to dtSet's existing "検索" table or creates it
            ' on the first call.
            DA.Fill(dtSet, "検索")

            tblSearch = dtSet.Tables("検索")

            Grid_Search.SetDataBinding(dtSet, "検索")

            If tblSearch.Rows.Count > 0 Then
                ' The caption shows the first row and the total, formatted with "#,###", so 1234
                ' rows appear as "1 / 1,234". Select then highlights the current row.
                Grid_Search.CaptionText = "本のかず　-　[ 1 / " & VB.Format(tblSearch.Rows.Count, "#,###") & " ]"
                Grid_Search.Select(Grid_Search.CurrentCell.RowNumber)
            Else
                Grid_Search.CaptionText = "本のかず　-　[なし]"
                ' When nothing matches, the grid is left empty with the [なし] caption and the user
                ' is told in a message box.
                MsgBox("じょうけんにあう本は、ありません", MsgBoxStyle.OkOnly, "エラー")
            End If

        Catch ex As Exception
            If Not (cn Is Nothing) Then
                cn.Close()
            End If
            ' Err is set from the caught exception, so its Number becomes the function's return
            ' value.
            CreateGrid_editingList = Err.Number
        Finally
            '        Datenbankverbindung prüfen und ggf. trennen
            If Not (cn Is Nothing) Then
                ' Close is also called on the error path after the Catch has already closed the
                ' connection. A second Close has no effect.
                cn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' The branch is chosen by the item selected in cob_item1. KeyPress runs before the typed
    ''' character is inserted, so Text does not yet include it.
    ''' </summary>
    Private Sub txt_start1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		
		Dim objEncode As System.Text.Encoding
		
		Dim sKey As String
		sKey = cob_item1.Text
		
        '登録番号
        If sKey = "登録番号" Then

            ' Only the digits 0–9 and Backspace get through. Setting e.Handled discards any other
            ' key.
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                e.Handled = True
            End If

            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            ' Digits take one byte each in Shift_JIS. With "1234567890" (10 bytes, more than 9),
            ' the next digit is discarded and the cut to the first 10 bytes leaves the text
            ' unchanged, so the limit is 10 digits.
            If objEncode.GetByteCount(txt_start1.Text) > 9 Then
                If e.KeyChar <> vbBack Then e.Handled = True
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 10))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If
            '受入日　除籍日
        ElseIf sKey = "受入日" Or sKey = "除籍日" Or sKey = "不明日" Then
            ' Date fields also accept "/" so that text like yyyy/mm/dd can be typed. Here the
            ' length cut to 10 bytes is applied without blocking the key.
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack And e.KeyChar <> "/" Then
                e.Handled = True
            End If
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 9 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 10))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If
            '書名･著者名
        ElseIf sKey = "書名" Or sKey = "副書名" Or sKey = "叢書名" Or sKey = "著者名" Then
            ' Hiragana IME mode is switched on for Japanese titles and names. Full-width
            ' characters take 2 bytes in Shift_JIS, so 254 bytes holds about 127 of them.
            txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana '日本語入力
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 254 Then
                txt_start1.Text = MC.Str.CutByBytes(objEncode, txt_start1.Text, 254)
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If
            'ヨミ
        ElseIf sKey = "書名ヨミ" Or sKey = "副書名ヨミ" Or sKey = "叢書名ヨミ" Or sKey = "著者名ヨミ" Then
            ' Reading fields switch the IME to half-width katakana, which takes one byte per
            ' character. The 254-byte cut therefore allows 254 of those characters.
            txt_start1.ImeMode = Windows.Forms.ImeMode.KatakanaHalf '日本語入力
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 254 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 254))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If
        ElseIf sKey = "出版年" Then
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                e.Handled = True
            End If
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            ' More than 3 bytes cuts the year text back to its first 3 bytes.
            If objEncode.GetByteCount(txt_start1.Text) > 3 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 3))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If
            '書誌
        ElseIf sKey = "頁数" Then
            ' Page counts accept digits and Backspace and are cut to 49 bytes.
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then

                e.Handled = True
            End If

            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 49 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 49))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If

        ElseIf sKey = "大きさ" Then

            ' 大きさ has no character filter, only the 49-byte cut.
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 49 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 49))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If

        ElseIf sKey = "本体価格" Or sKey = "受入金額" Then
            ' Both money fields take digits only and are cut to their first 6 bytes.
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                e.Handled = True
            End If
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 6 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 6))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If
            'ISBN
        ElseIf sKey = "ISBN" Then

            ' ISBN has no character filter, so hyphens are allowed. It is cut to 14 bytes.
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 14 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 14))

                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If

        ElseIf sKey = "MARC_NO" Then
            ' MARC_NO is cut to 254 bytes without any filter or IME change.
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 254 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 254))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If
            '内容･件名
        ElseIf sKey = "内容" Or sKey = "件名" Then
            txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana '日本語入力
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            ' Content and subject fields allow up to 499 Shift_JIS bytes and switch the IME to
            ' Hiragana.
            If objEncode.GetByteCount(txt_start1.Text) > 499 Then
                txt_start1.Text = MC.Str.CutByBytes(objEncode, txt_start1.Text, 499)
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If
            '備考
        ElseIf sKey = "備考" Or sKey = "付記" Then
            txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana '日本語入力
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            ' Remarks and annotations allow up to 49 Shift_JIS bytes, about 24 full-width
            ' characters.
            If objEncode.GetByteCount(txt_start1.Text) > 49 Then
                txt_start1.Text = MC.Str.CutByBytes(objEncode, txt_start1.Text, 49)
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If

        ElseIf sKey = "除籍番号" Then
            ' 除籍番号 takes digits only and is cut to its first 7 bytes.
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                e.Handled = True
            End If

            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 7 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 7))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If

        ElseIf sKey = "除籍理由" Or sKey = "不明理由" Or sKey = "任意項目" Or sKey = "キーワード" Then
            ' These free-text fields use Hiragana input, and the text is sliced to its first 254
            ' bytes.
            txt_start1.ImeMode = Windows.Forms.ImeMode.Hiragana '日本語入力
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 254 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 254))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If

        ElseIf sKey = "未点検回数" Then

            ' 未点検回数 takes digits only and is cut to its first 6 bytes.
            If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                e.Handled = True
            End If
            objEncode = System.Text.Encoding.GetEncoding("Shift_Jis")
            If objEncode.GetByteCount(txt_start1.Text) > 6 Then
                txt_start1.Text = New String(objEncode.GetChars(objEncode.GetBytes(txt_start1.Text), 0, 6))
                txt_start1.SelectionStart = Len(txt_start1.Text)
            End If

        End If
	End Sub
End Class
