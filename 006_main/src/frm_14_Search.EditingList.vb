Imports System.Data.SqlClient
Imports System.Xml

Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

#Region "メンバー変数"

    ''↓↓↓2013/10/28 予約処理追加↓↓↓
    ''↑↑↑2013/10/28 予約処理追加↑↑↑
    '***********************************************************
    '* プロパティ
    '***********************************************************
    ''↓↓↓2015/01/08 データセットパス文字列型変数を定義  ↓↓↓
    ''↑↑↑2015/01/08 データセットパス文字列型変数を定義  ↑↑↑

    '***********************************************************
    '*　テーブル
    '***********************************************************
    ''↓↓↓2015/01/08 イメージパス文字列型変数を定義  ↓↓↓
    ''↑↑↑2015/01/08 イメージパス文字列型変数を定義  ↑↑↑

#End Region

#Region "共通関数"

    ''' <summary>
    ''' Builds a hyphenated 13-digit ISBN with a computed check digit from a 12-digit body. Input
    ''' whose length is not 12 gets "978" prefixed first, so a 9-digit body such as "400000000"
    ''' becomes "978400000000".
    ''' </summary>
    Private Function ISBN_13(ByVal Moto As String) As String
        Dim NumA As String
        Dim NumB As String
        Dim NumC As String
        Dim NumD As String

        If Len(Moto) <> 12 Then
            Moto = "978" & Moto
        End If

        ' Each character is converted implicitly from String to Integer. A non-digit raises an
        ' exception here, and if fewer than 12 characters remain after prefixing, Substring
        ' throws.
        Dim num1 As Integer = Moto.Substring(0, 1)
        Dim num2 As Integer = Moto.Substring(1, 1)
        Dim num3 As Integer = Moto.Substring(2, 1)
        Dim num4 As Integer = Moto.Substring(3, 1)
        Dim num5 As Integer = Moto.Substring(4, 1)
        Dim num6 As Integer = Moto.Substring(5, 1)
        Dim num7 As Integer = Moto.Substring(6, 1)
        Dim num8 As Integer = Moto.Substring(7, 1)
        Dim num9 As Integer = Moto.Substring(8, 1)
        Dim num10 As Integer = Moto.Substring(9, 1)
        Dim num11 As Integer = Moto.Substring(10, 1)
        Dim num12 As Integer = Moto.Substring(11, 1)

        Dim Kigou_i As Integer
        Dim Kigou_We As String
        Dim Kigou_S As String
        Dim Kigou_G As Integer

        ' Digits in odd positions count once and those in even positions three times. For
        ' "123456789012" that is 1+3+5+7+9+1 = 26 plus (2+4+6+8+0+2)×3 = 66, a total of 92.
        Kigou_i = num1 + num3 + num5 + num7 + num9 + num11
        Kigou_i = Kigou_i * 1
        Kigou_G = num2 + num4 + num6 + num8 + num10 + num12
        Kigou_G = Kigou_G * 3
        Kigou_We = CStr(Kigou_i + Kigou_G)

        ' Every branch takes the last character of the sum, which is its units digit. The sum is
        ' at most 6×9 + 6×27 = 216, so only lengths 1 to 3 occur; for 92 the digit is "2".
        If Kigou_We.Length = 1 Then
            Kigou_S = Kigou_We
        ElseIf Kigou_We.Length = 2 Then
            Kigou_S = Kigou_We.Substring(1, 1)
        ElseIf Kigou_We.Length = 3 Then
            Kigou_S = Kigou_We.Substring(2, 1)
        ElseIf Kigou_We.Length = 4 Then
            Kigou_S = Kigou_We.Substring(3, 1)
        ElseIf Kigou_We.Length = 5 Then
            Kigou_S = Kigou_We.Substring(4, 1)
        End If
        ' The check digit is 10 minus the units digit, or 0 when that digit is 0, so 92 gives 8
        ' and a sum of 50 gives 0.
        If Kigou_S <> 0 Then
            Kigou_S = 10 - Kigou_S
        Else
            Kigou_S = 0
        End If


        ' The 12 digits are split 3-1-6-2 and the check digit is appended, so "123456789012"
        ' returns "123-4-567890-12-8".
        NumA = Moto.Substring(0, 3)
        NumB = Moto.Substring(3, 1)
        NumC = Moto.Substring(4, 6)
        NumD = Moto.Substring(10, 2)
        ISBN_13 = NumA + "-" + NumB + "-" + NumC + "-" + NumD + "-" + Kigou_S

    End Function

#End Region

#Region "独自関数"

    ''' <summary>
    ''' Runs the search and fills Grid_Search. sWhere is spliced into the SQL as raw text, so it
    ''' must be a valid SQL condition or blank. The sort order comes from the file at
    ''' KensakuFILENAME and the connection string from Connection.
    ''' </summary>
    Private Function CreateGrid_editingList(ByVal sWhere As String) As Long

        Dim dtAdapt As SqlDataAdapter
        Dim sSelect As String

        Dim xmlr As XmlTextReader
        Dim cn As New SqlConnection
        Dim orderFlg As Integer
        Dim subName As String

        Grid_Search.SetDataBinding(Nothing, "")    '外してから詰めなおし、付け直したときに行を作り直させる（Mono の DataGrid はつないだまま詰めなおした表の行を作り直さない）
        tblSearch.Rows.Clear()
        ' The columns are defined only while the table has none, so later calls keep the existing
        ' schema and only refill the rows.
        If tblSearch.Columns.Count = 0 Then
            tblSearch.Clear()
            tblSearch.Columns.Clear()
            tblSearch.Columns.Add(New DataColumn("書名", GetType(System.String)))
            tblSearch.Columns.Add(New DataColumn("著者名", GetType(System.String)))
            tblSearch.Columns.Add(New DataColumn("出版社", GetType(System.String)))
            tblSearch.Columns.Add(New DataColumn("蔵書数", GetType(System.Int64)))
            tblSearch.Columns.Add(New DataColumn("詳細", GetType(System.String)))
            tblSearch.Columns.Add(New DataColumn("ID", GetType(System.Int64)))
            tblSearch.Columns.Add(New DataColumn("帯出禁止数", GetType(System.Int64)))
        End If

        sSelect = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
        sSelect = sSelect & "Ｔ＿図書詳細.著者名, " & vbCrLf
        sSelect = sSelect & "Ｔ＿図書詳細.出版社, " & vbCrLf

        ' A nested CASE picks one icon path for each row's 詳細 column. The first condition that
        ' holds wins, and the final fallback is Zoom_4.bmp. ImagePath is pasted inside single
        ' quotes as a literal.
        sSelect = sSelect & "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)>0 THEN "
        sSelect = sSelect & "('" & ImagePath & "Zoom.bmp') ELSE "
        ' This branch needs [貸出可能冊数] minus IsNull([生徒番号],0) to equal 0, with both the ban count
        ' and the withdrawal count positive, and gives Zoom_2.bmp. The next test drops the
        ' withdrawal condition and gives Zoom_3.bmp.
        sSelect = sSelect & "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)=0 And Ｑ＿貸出可能冊数.帯出禁止カウント>0 And Ｑ＿貸出可能冊数.除籍カウント>0 THEN " & vbCrLf
        sSelect = sSelect & "('" & ImagePath & "Zoom_2.bmp') ELSE " & vbCrLf
        sSelect = sSelect & "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN "
        sSelect = sSelect & "('" & ImagePath & "Zoom_3.bmp') ELSE "
        ' Reached only when the tests above failed. A title with more than one copy and at least
        ' one on loan gets Zoom_4.bmp, while the withdrawn-only or missing-only flag cases get
        ' Zoom_2.bmp.
        sSelect = sSelect & "(CASE WHEN Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0 THEN "
        sSelect = sSelect & "('" & ImagePath & "Zoom_4.bmp') ELSE "
        sSelect = sSelect & "(CASE WHEN Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0 THEN "
        sSelect = sSelect & "('" & ImagePath & "Zoom_2.bmp') ELSE "
        sSelect = sSelect & "(CASE WHEN Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1 THEN "
        sSelect = sSelect & "('" & ImagePath & "Zoom_2.bmp') ELSE "
        sSelect = sSelect & "(CASE WHEN [貸出可能冊数]-IsNull([生徒番号],0)>0 THEN "
        sSelect = sSelect & "('" & ImagePath & "Zoom.bmp') ELSE "
        sSelect = sSelect & "(CASE WHEN Ｑ＿貸出可能冊数.帯出禁止カウント>0 THEN "
        sSelect = sSelect & "('" & ImagePath & "Zoom.bmp') ELSE "
        sSelect = sSelect & "('" & ImagePath & "Zoom_4.bmp')end)end)end)end)end)end)end)end) AS 詳細," & vbCrLf
        ''↓↓↓2013/10/28 予約処理追加↓↓↓
        If Flg_Yoyaku = 1 Then
            ' With reservations on, a constant 予約 column holding the Zoom.jpg path is placed
            ' between 詳細 and ID, which shifts the position of every later column.
            sSelect = sSelect & "('" & ImagePath & "Zoom.jpg') AS 予約, " & vbCrLf

        End If
        ''↑↑↑2013/10/28 予約処理追加↑↑↑
        sSelect = sSelect & "Ｔ＿図書詳細.ID, " & vbCrLf
        sSelect = sSelect & "Ｑ＿貸出可能冊数.帯出禁止カウント "
        ' All joins are LEFT, so a 図書 row is kept even without matching detail, availability or
        ' reading-record rows. IsNull in the CASE turns a missing 生徒番号 into 0.
        sSelect = sSelect & "FROM ((Ｔ＿図書 " & vbCrLf
        sSelect = sSelect & "LEFT JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
        sSelect = sSelect & "LEFT JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID) " & vbCrLf
        sSelect = sSelect & "LEFT JOIN Ｔ＿個人別読書実績 ON Ｔ＿図書.ID = Ｔ＿個人別読書実績.登録番号 " & vbCrLf

        ' The caller's condition is put in parentheses before the AND, so an OR inside it cannot
        ' get round the filters that drop missing and withdrawn copies.
        If sWhere.Trim() <> "" Then
            sSelect = sSelect & "WHERE (" & sWhere & ") AND T＿図書.不明図書フラグ=0 AND T＿図書.除籍フラグ=0 "
        Else
            sSelect = sSelect & "WHERE T＿図書.不明図書フラグ=0 AND T＿図書.除籍フラグ=0 "
        End If
        ' Grouping collapses the duplicate rows produced by the reading-record join. Every
        ' non-aggregated column used in the select list and the CASE is listed here, as SQL Server
        ' requires for a grouped query.
        sSelect = sSelect & "GROUP BY "

        sSelect = sSelect & "Ｔ＿図書詳細.書名, " & vbCrLf
        sSelect = sSelect & "Ｔ＿図書詳細.著者名, " & vbCrLf
        sSelect = sSelect & "Ｔ＿図書詳細.出版社, " & vbCrLf
        sSelect = sSelect & "Ｑ＿貸出可能冊数.蔵書数, " & vbCrLf
        sSelect = sSelect & "Ｔ＿図書詳細.ID, " & vbCrLf
        sSelect = sSelect & "Ｑ＿貸出可能冊数.帯出禁止カウント, "
        sSelect = sSelect & "Ｑ＿貸出可能冊数.貸出可能冊数, " & vbCrLf
        sSelect = sSelect & "Ｑ＿貸出可能冊数.貸出冊数, " & vbCrLf
        sSelect = sSelect & "Ｑ＿貸出可能冊数.不明カウント, " & vbCrLf
        sSelect = sSelect & "Ｑ＿貸出可能冊数.除籍カウント, " & vbCrLf
        sSelect = sSelect & "Ｔ＿個人別読書実績.生徒番号, " & vbCrLf
        sSelect = sSelect & "Ｔ＿図書.除籍フラグ," & vbCrLf
        sSelect = sSelect & "Ｔ＿図書.不明図書フラグ," & vbCrLf
        ' The kana reading columns are grouped though not selected, so the ORDER BY built from the
        ' settings file can use them. SQL Server refuses to sort a grouped query by a column
        ' outside the GROUP BY.
        sSelect = sSelect & "Ｔ＿図書詳細.書名かな, " & vbCrLf
        sSelect = sSelect & "Ｔ＿図書詳細.著者名かな " & vbCrLf

        ' Without the settings file no ORDER BY is added. orderFlg counts the sort keys, so only
        ' the first key gets "ORDER BY" and each later key a comma.
        If System.IO.File.Exists(KensakuFILENAME) Then
            orderFlg = 1
            xmlr = New XmlTextReader(KensakuFILENAME)
            ' Clearing XmlResolver stops the reader from fetching external DTDs or entities the
            ' file refers to.
            xmlr.XmlResolver = Nothing
            'ヘッダーデータである自分のノードを選択します
            While xmlr.Read
                Select Case xmlr.LocalName

                    ' Each Personal1 element's text becomes a Ｔ＿図書詳細 sort column, in file order.
                    ' For example, "書名かな" then "著者名かな" give "ORDER BY Ｔ＿図書詳細.書名かな,Ｔ＿図書詳細.著者名かな".
                    Case "Personal1"
                        subName = xmlr.ReadString()
                        If orderFlg = 1 Then
                            sSelect = sSelect & "ORDER BY Ｔ＿図書詳細." & subName
                            orderFlg = orderFlg + 1
                        Else
                            sSelect = sSelect & ",Ｔ＿図書詳細." & subName
                            orderFlg = orderFlg + 1
                        End If
                End Select
            End While
            xmlr.Close()
        End If

        ' Full-width and half-width middle dots anywhere in the statement, including the caller's
        ' condition, become the LIKE wildcard %. A value typed as "ア・イ" therefore turns into
        ' "ア%イ".
        sSelect = Replace(sSelect, "・", "%")
        sSelect = Replace(sSelect, "･", "%")

        Try
            ''↓↓↓2015/01/08 データをパスから取得する様に変更  ↓↓↓
            cn.ConnectionString = Connection
            ''↑↑↑2015/01/08 データをパスから取得する様に変更  ↑↑↑

            dtAdapt = New SqlDataAdapter(sSelect, cn)
            ' Fill opens and closes the connection itself. It appends to the 検索 table of the
            ' shared dtSet and creates that table on the first call.
            dtAdapt.Fill(dtSet, "検索")
            ' From here on tblSearch refers to the filled table, whose row count drives the
            ' caption below.
            tblSearch = dtSet.Tables("検索")
            Grid_Search.SetDataBinding(dtSet, "検索")
            CType(CType(BindingContext(dtSet, "検索"), CurrencyManager).List, DataView).AllowNew = False    '追加行なし（Mono の DataGrid は空の表で追加行を編集しようとして落ちる）

            If tblSearch.Rows.Count > 0 Then
                ' The caption shows position 1 and the formatted total, so 1234 rows give "[ 1 /
                ' 1,234 ]".
                Grid_Search.CaptionText = "蔵書検索　-　[ 1 / " & Format(tblSearch.Rows.Count, "#,###") & " ]"
                Grid_Search.Select(Grid_Search.CurrentCell.RowNumber())
            Else
                Grid_Search.CaptionText = "蔵書検索　-　[未登録]"
                MsgBox("条件に該当する本は、ありません", MsgBoxStyle.OkOnly, "エラー")
            End If

        Catch ex As Exception
            ' If the failure comes before SetDataBinding, the grid stays unbound from the earlier
            ' SetDataBinding(Nothing, "") call.
            If cn IsNot Nothing Then cn.Close()
            MsgBox("検索に失敗しました" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "エラー")
            Exit Function

        Finally
            ' Finally also runs after Exit Function in the Catch, so Close can be called twice.
            ' Closing an already closed SqlConnection does nothing.
            If cn IsNot Nothing Then cn.Close()

        End Try

    End Function

    ''' <summary>
    ''' Runs before each typed character is inserted into txt_start1, so the byte counts below
    ''' measure the text without the pending key. The rules follow the field name in cob_item1, and
    ''' setting e.Handled discards that key. A name that is not listed leaves input unrestricted.
    ''' </summary>
    Private Sub txt_start1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_start1.KeyPress
        Dim sjisEnc As System.Text.Encoding
        Select Case cob_item1.Text
            Case "登録番号" '数字9以内
                ' Only digits and Backspace get through; Backspace is kept so the user can still
                ' delete.
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Length is measured in Shift_JIS bytes. Once the text passes 9 bytes, every key
                ' but Backspace is dropped and the text is cut to its first 10 bytes, so
                ' "12345678901" becomes "1234567890".
                If sjisEnc.GetByteCount(txt_start1.Text) > 9 Then
                    If e.KeyChar <> vbBack Then e.Handled = True
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 10)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "受入日", "除籍日", "不明日" '数字と"/"入力可9以内
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack And e.KeyChar <> "/" Then
                    e.Handled = True
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Date fields also accept "/". The pending key is not cancelled here, so
                ' "2020/01/01" is cut to "2020/01/0" and the typed character is then added.
                If sjisEnc.GetByteCount(txt_start1.Text) > 9 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 9)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "書名", "副書名", "叢書名", "著者名" '漢字255
                ' The new ImeMode applies to the characters typed after this one. Kanji fields get
                ' hiragana input and reading fields get half-width katakana.
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
                    ' The kanji-capable fields trim with MC.Str.CutByBytes, while most other
                    ' fields slice the byte array and decode it with GetChars.
                    txt_start1.Text = MC.Str.CutByBytes(sjisEnc, txt_start1.Text, 254) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "書名ヨミ", "副書名ヨミ", "叢書名ヨミ", "著者名ヨミ" 'カタカナ255
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.KatakanaHalf
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "出版年" '数字4
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Once the text passes 3 bytes it is cut back to 3 and the pending digit is still
                ' inserted, so typing tops out at 4 digits.
                If sjisEnc.GetByteCount(txt_start1.Text) > 3 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 3)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "頁数"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 49)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "大きさ"
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 49)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "本体価格", "受入金額"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' ISBN and MARC_NO accept any character; only their byte length is bounded, at 14 and
            ' 254.
            Case "ISBN"
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 14 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 14)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "MARC_NO"
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "内容", "件名"
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                ' Content and subject fields allow the largest limit here, 499 bytes.
                If sjisEnc.GetByteCount(txt_start1.Text) > 499 Then
                    txt_start1.Text = MC.Str.CutByBytes(sjisEnc, txt_start1.Text, 499) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "備考", "付記"
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 49 Then
                    txt_start1.Text = MC.Str.CutByBytes(sjisEnc, txt_start1.Text, 49) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "除籍番号"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 7 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 7)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            Case "除籍理由", "不明理由", "任意項目", "キーワード"
                txt_start1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 254 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 254)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
            ' The missed-inventory count accepts digits only and is trimmed at 6 bytes.
            Case "未点検回数"
                If (e.KeyChar < "0" Or e.KeyChar > "9") And e.KeyChar <> vbBack Then
                    e.Handled = True
                End If
                sjisEnc = System.Text.Encoding.GetEncoding("Shift_Jis")
                If sjisEnc.GetByteCount(txt_start1.Text) > 6 Then
                    txt_start1.Text = New String(sjisEnc.GetChars(sjisEnc.GetBytes(txt_start1.Text), 0, 6)) 'テキスト中の一部を抽出する
                    txt_start1.SelectionStart = Len(txt_start1.Text)
                End If
        End Select
    End Sub


#End Region

End Class
