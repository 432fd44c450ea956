Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

    ''・戻り値…WhereMain:String               SQL-WHERE 図書検索_主
    Private Function SqlWhere() As String

        '検索キー成型！！
        Dim Ws_WhereMain As String = ""
        ' Builds the WHERE text for the book search from three structured keys, SearchKey 0 to 2,
        ' and three free keywords, S_serch 0 to 2. Each filled input becomes one parenthesized
        ' condition: Where0..Where2 hold the key conditions and Wheresub1..Wheresub3 the keyword
        ' blocks. A slot stays "" when its input is blank, and the merge at the end tests for "".
        ' The SearchKey and S_serch entries are rewritten in place, so after the call they hold
        ' the quoted, wildcarded and renamed forms instead of what was typed.
        Dim Ws_Where0 As String = ""
        Dim Ws_Where1 As String = ""
        Dim Ws_Where2 As String = ""
        ' Scratch buffer shared by every key and keyword; each block assigns it fresh before
        ' copying it into its own slot, so nothing carries over between blocks.
        Dim Ws_Wheresub As String
        Dim Ws_Wheresub1 As String = ""
        Dim Ws_Wheresub2 As String = ""
        Dim Ws_Wheresub3 As String = ""

        Dim Al_Where As New ArrayList

        ' A key is used when either bound is filled; both bounds are optional, so a one-sided
        ' range still reaches the comparison logic in Case Else.
        If Not MC.str.IsNull(SearchKey(0).SearchItemFrom) Or Not MC.str.IsNull(SearchKey(0).SearchItemTo) Then
            ' Names ending in 日 are date fields. Their non-empty bounds get single quotes here,
            ' before the Select runs, and any doubled quotes in the built condition are collapsed
            ' again near the end of Case Else.
            If SearchKey(0).SearchItemName Like "*日" Then
                ' The renamed column 除籍年月日 still ends in 日, so the later date test on the name
                ' matches it too.
                If SearchKey(0).SearchItemName = "除籍日" Then
                    SearchKey(0).SearchItemName = "除籍年月日"
                End If
                ' An empty bound is left unquoted so the emptiness tests in the range logic still
                ' see "" and pick the one-sided form.
                If SearchKey(0).SearchItemFrom <> "" Then
                    SearchKey(0).SearchItemFrom = "'" + SearchKey(0).SearchItemFrom + "'"
                End If
                If SearchKey(0).SearchItemTo <> "" Then
                    SearchKey(0).SearchItemTo = "'" + SearchKey(0).SearchItemTo + "'"
                End If
            End If
            ' Branch on the display name. Title names search several title columns, the listed
            ' text fields get a substring pattern and 分類記号 a prefix pattern. All other names
            ' (dates, numbers, flags) go through the range logic in Case Else.
            Select Case SearchKey(0).SearchItemName
                Case "書名", "書名ヨミ", "副書名"
                    ' Whichever of the three title names was picked, the condition below always
                    ' ORs the same six columns, so a title search also hits subtitle and series
                    ' fields.
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "書名", "Ｔ＿図書詳細.書名")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "ヨミ", "かな")
                    ' Only From is used for titles; wrapping it in % lets the pattern match
                    ' anywhere in the column, and the wildcards survive the kana conversion below.
                    SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"
                    Ws_Wheresub = "(Ｔ＿図書詳細.書名" & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    ' Kana columns get the input converted to katakana and then to narrow width.
                    ' For example, hiragana ほん becomes ホン and then ﾎﾝ, while the ASCII %
                    ' characters pass through unchanged.
                    Ws_Wheresub += "OR (書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Ws_Wheresub += "OR (副書名" & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    Ws_Wheresub += "OR (副書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Ws_Wheresub += "OR (叢書名等" & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom) & ") "
                    Ws_Wheresub += "OR (叢書名等かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(0).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "

                ' Free-text fields: the display name is mapped to its qualified column by the
                ' Replace chain, and From becomes a wildcard pattern before ConvWhereCondition
                ' appends the comparison.
                Case "著者名", "著者名ヨミ", "内容", "付記", "ISBN", "TRCMARCNO", "件名", "図書記号", "巻冊記号", "別置記号", "任意項目", "出版社", "受入先", "保管場所", "備考"
                    ' Each Replace changes only names that contain its search text. Order matters
                    ' where names overlap: 著者名ヨミ becomes 著者名かな at the かな step and then
                    ' Ｔ＿図書詳細.著者名かな at the 著者名 step.
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "書名", "Ｔ＿図書詳細.書名")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "叢書名", "叢書名等")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "付記", "Ｔ＿図書.付記事項")
                    '↓追加　2013/12/10
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "ヨミ", "かな")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "MARC_NO", "Ｔ＿図書.ID")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "著者名", "Ｔ＿図書詳細.著者名")
                    ' None of these Replaces touches the text ISBN, so the exact name test that
                    ' follows still matches after the chain.
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "出版社", "Ｔ＿図書詳細.出版社")
                    'クエリに"-"ハイフンがあると失敗するのでいっかんして"-"ハイフンをはずす
                    If SearchKey(0).SearchItemName = "ISBN" Then
                        ' Hyphens go first so the length test counts digits only. 9 or 12 digits
                        ' are passed to ISBN_13 as they are. A 10-digit value loses its last
                        ' character, so 123456789X gives 123456789. A 13-digit value keeps
                        ' characters 3 to 11, so 9781234567897 gives 123456789. Any other length
                        ' falls back to a plain %...% match on the stripped text.
                        SearchKey(0).SearchItemFrom = Replace(SearchKey(0).SearchItemFrom, "-", "")
                        '↓追加　2014/06/17
                        If SearchKey(0).SearchItemFrom.Length = 9 Then
                            SearchKey(0).SearchItemFrom = "%" & ISBN_13(SearchKey(0).SearchItemFrom) & "%"
                        ElseIf SearchKey(0).SearchItemFrom.Length = 10 Then
                            SearchKey(0).SearchItemFrom = SearchKey(0).SearchItemFrom.Substring(0, 9)
                            SearchKey(0).SearchItemFrom = "%" & ISBN_13(SearchKey(0).SearchItemFrom) & "%"
                        ElseIf SearchKey(0).SearchItemFrom.Length = 12 Then
                            SearchKey(0).SearchItemFrom = "%" & ISBN_13(SearchKey(0).SearchItemFrom) & "%"
                        ElseIf SearchKey(0).SearchItemFrom.Length = 13 Then
                            SearchKey(0).SearchItemFrom = SearchKey(0).SearchItemFrom.Substring(3, 9)
                            SearchKey(0).SearchItemFrom = "%" & ISBN_13(SearchKey(0).SearchItemFrom) & "%"
                        Else
                            SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"
                        End If
                    Else
                        SearchKey(0).SearchItemFrom = "%" & SearchKey(0).SearchItemFrom & "%"
                    End If
                    '↑追加　2014/06/17
                    Ws_Wheresub = SearchKey(0).SearchItemName & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom)
                ' Only a trailing % is added, giving a prefix pattern: 91 matches 913 but not 291.
                Case "分類記号"
                    SearchKey(0).SearchItemFrom = SearchKey(0).SearchItemFrom & "%"
                    Ws_Wheresub = SearchKey(0).SearchItemName & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom)
                ' Handles flags, dates and numeric fields. Flag display names become column names,
                ' はい/いいえ become 1/0, and the comparison form depends on which bounds are filled.
                Case Else
                    ' The renamed flag names are the ones listed in the numeric Case below, so
                    ' this renaming must stay ahead of that Select for their quotes to be
                    ' stripped.
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "除籍本", "除籍フラグ")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "不明本", "不明図書フラグ")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "持ち出し禁止", "帯出禁止フラグ")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "バーコード印刷済", "バーコード印刷済フラグ")
                    SearchKey(0).SearchItemName = Replace(SearchKey(0).SearchItemName, "背ラベル印刷済", "背ラベル印刷済フラグ")
                    'まとめて変換
                    If SearchKey(0).SearchItemFrom <> "" Then
                        ' Only From is converted, e.g. 除籍本 with From はい ends as column 除籍フラグ
                        ' compared with 1; To keeps its text.
                        SearchKey(0).SearchItemFrom = Replace(SearchKey(0).SearchItemFrom, "はい", "1")
                        SearchKey(0).SearchItemFrom = Replace(SearchKey(0).SearchItemFrom, "いいえ", "0")
                    End If

                    ' Both bounds filled gives the two-value form. With one bound, cob_start1's
                    ' visibility chooses between the single-value form and a one-sided comparison
                    ' passed ">" when only From is filled or "<" when only To is.
                    If SearchKey(0).SearchItemFrom <> "" And SearchKey(0).SearchItemTo <> "" Then
                        Ws_Wheresub = SearchKey(0).SearchItemName & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo)
                    ElseIf SearchKey(0).SearchItemFrom <> "" Then
                        If cob_start1.Visible = True Then
                            Ws_Wheresub = SearchKey(0).SearchItemName & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom)
                        Else
                            Ws_Wheresub = SearchKey(0).SearchItemName & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo, ">") '未満は扱わない
                        End If
                    Else
                        ' In this branch From is empty and only To holds a value.
                        If cob_start1.Visible = True Then
                            Ws_Wheresub = SearchKey(0).SearchItemName & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom)
                        Else
                            Ws_Wheresub = SearchKey(0).SearchItemName & MC.str.ConvWhereCondition(SearchKey(0).SearchItemFrom, SearchKey(0).SearchItemTo, "<") '以下は扱わない
                        End If
                    End If

                    ' Dates keep their quotes; this turns every '' pair in the finished condition
                    ' into a single ', undoing any doubling of the quotes added at the top.
                    If SearchKey(0).SearchItemName Like "*日" Then
                        Ws_Wheresub = Replace(Ws_Wheresub, "''", "'")
                    Else
                        ' Matching is on the name after the flag renaming above; each case
                        ' rewrites the finished condition text rather than SearchItemName.
                        Select Case SearchKey(0).SearchItemName
                            '数字
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                '出版年は抜きぬけないため特別に処理追加　2013/11/22
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                ' Numeric fields have every single quote removed so values compare
                                ' as numbers. The display names 出版年, 未点検回数 and 登録番号 are then
                                ' replaced inside the condition text, since the name has already
                                ' been written into it.
                                Ws_Wheresub = Replace(Ws_Wheresub, "出版年", "Ｔ＿図書詳細.版年")
                                Ws_Wheresub = Replace(Ws_Wheresub, "未点検回数", "Ｔ＿図書.不明図書回数")
                                Ws_Wheresub = Replace(Ws_Wheresub, "登録番号", "Ｔ＿図書.登録番号")
                            ' 大きさ keeps its quotes; only the column name changes.
                            Case "大きさ"
                                Ws_Wheresub = Replace(Ws_Wheresub, "大きさ", "Ｔ＿図書詳細.判型") '追加　2009/5/16
                            ' 受入金額 loses its quotes like the numeric group and is pointed at
                            ' Ｔ＿図書.価格.
                            Case "受入金額"
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                Ws_Wheresub = Replace(Ws_Wheresub, "受入金額", "Ｔ＿図書.価格")
                            ' The column is compared through Val([頁数]) inside the SQL, so a stored
                            ' '120' is evaluated as the number 120 rather than as text.
                            Case "頁数"
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                Ws_Wheresub = Replace(Ws_Wheresub, "頁数", "Val([頁数])")
                        End Select
                    End If
            End Select
            ' The condition is wrapped in parentheses with a trailing space so internal OR chains
            ' stay grouped when joined to other keys.
            Ws_Where0 = "(" & Ws_Wheresub & ") "
        End If

        ' SearchKey(1) goes through the same steps as SearchKey(0), with cob_start2 choosing the
        ' range form and the result stored in Where1.
        If Not MC.str.IsNull(SearchKey(1).SearchItemFrom) Or Not MC.str.IsNull(SearchKey(1).SearchItemTo) Then
            If SearchKey(1).SearchItemName Like "*日" Then
                If SearchKey(1).SearchItemName = "除籍日" Then
                    SearchKey(1).SearchItemName = "除籍年月日"
                End If
                If SearchKey(1).SearchItemFrom <> "" Then
                    SearchKey(1).SearchItemFrom = "'" + SearchKey(1).SearchItemFrom + "'"
                End If
                If SearchKey(1).SearchItemTo <> "" Then
                    SearchKey(1).SearchItemTo = "'" + SearchKey(1).SearchItemTo + "'"
                End If
            End If
            Select Case SearchKey(1).SearchItemName
                Case "書名", "書名ヨミ", "副書名"
                    ' Same six-column title search as key 0, built from
                    ' SearchKey(1).SearchItemFrom.
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "書名", "Ｔ＿図書詳細.書名")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "ヨミ", "かな")
                    SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"
                    Ws_Wheresub = "(Ｔ＿図書詳細.書名" & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    Ws_Wheresub += "OR (書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Ws_Wheresub += "OR (副書名" & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    Ws_Wheresub += "OR (副書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Ws_Wheresub += "OR (叢書名等" & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom) & ") "
                    Ws_Wheresub += "OR (叢書名等かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(1).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                ' Same column mapping and wildcarding as key 0; the rewritten name is what gets
                ' written into the condition.
                Case "著者名", "著者名ヨミ", "内容", "付記", "ISBN", "TRCMARCNO", "件名", "図書記号", "巻冊記号", "別置記号", "任意項目", "出版社", "受入先", "保管場所", "備考"
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "書名", "Ｔ＿図書詳細.書名")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "叢書名", "叢書名等")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "付記", "Ｔ＿図書.付記事項")
                    '↓追加　2013/12/10
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "ヨミ", "かな")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "MARC_NO", "Ｔ＿図書.ID")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "著者名", "Ｔ＿図書詳細.著者名")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "出版社", "Ｔ＿図書詳細.出版社")
                    'クエリに"-"ハイフンがあると失敗するのでいっかんして"-"ハイフンをはずす
                    If SearchKey(1).SearchItemName = "ISBN" Then
                        ' Same ISBN length rules as key 0: 9 and 12 digits pass through, 10 and 13
                        ' digits are cut to 9 before ISBN_13.
                        SearchKey(1).SearchItemFrom = Replace(SearchKey(1).SearchItemFrom, "-", "")
                        '↓追加　2014/06/17
                        If SearchKey(1).SearchItemFrom.Length = 9 Then
                            SearchKey(1).SearchItemFrom = "%" & ISBN_13(SearchKey(1).SearchItemFrom) & "%"
                        ElseIf SearchKey(1).SearchItemFrom.Length = 10 Then
                            SearchKey(1).SearchItemFrom = SearchKey(1).SearchItemFrom.Substring(0, 9)
                            SearchKey(1).SearchItemFrom = "%" & ISBN_13(SearchKey(1).SearchItemFrom) & "%"
                        ElseIf SearchKey(1).SearchItemFrom.Length = 12 Then
                            SearchKey(1).SearchItemFrom = "%" & ISBN_13(SearchKey(1).SearchItemFrom) & "%"
                        ElseIf SearchKey(1).SearchItemFrom.Length = 13 Then
                            SearchKey(1).SearchItemFrom = SearchKey(1).SearchItemFrom.Substring(3, 9)
                            SearchKey(1).SearchItemFrom = "%" & ISBN_13(SearchKey(1).SearchItemFrom) & "%"
                        Else
                            SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"
                        End If
                    Else
                        SearchKey(1).SearchItemFrom = "%" & SearchKey(1).SearchItemFrom & "%"
                    End If
                    '↑追加　2014/06/17
                    Ws_Wheresub = SearchKey(1).SearchItemName & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                ' Prefix pattern for 分類記号, as for key 0.
                Case "分類記号"
                    SearchKey(1).SearchItemFrom = SearchKey(1).SearchItemFrom & "%"
                    Ws_Wheresub = SearchKey(1).SearchItemName & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                Case Else
                    ' Flag renaming must stay before the numeric Select below, as for key 0.
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "除籍本", "除籍フラグ")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "不明本", "不明図書フラグ")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "持ち出し禁止", "帯出禁止フラグ")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "バーコード印刷済", "バーコード印刷済フラグ")
                    SearchKey(1).SearchItemName = Replace(SearchKey(1).SearchItemName, "背ラベル印刷済", "背ラベル印刷済フラグ")
                    'まとめて変換
                    If SearchKey(1).SearchItemFrom <> "" Then
                        SearchKey(1).SearchItemFrom = Replace(SearchKey(1).SearchItemFrom, "はい", "1")
                        SearchKey(1).SearchItemFrom = Replace(SearchKey(1).SearchItemFrom, "いいえ", "0")
                    End If

                    ' Same range choice as key 0, but driven by cob_start2's visibility.
                    If SearchKey(1).SearchItemFrom <> "" And SearchKey(1).SearchItemTo <> "" Then
                        Ws_Wheresub = SearchKey(1).SearchItemName & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo)
                    ElseIf SearchKey(1).SearchItemFrom <> "" Then
                        If cob_start2.Visible = True Then
                            Ws_Wheresub = SearchKey(1).SearchItemName & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                        Else
                            Ws_Wheresub = SearchKey(1).SearchItemName & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo, ">") '未満は扱わない
                        End If
                    Else
                        If cob_start2.Visible = True Then
                            Ws_Wheresub = SearchKey(1).SearchItemName & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom)
                        Else
                            Ws_Wheresub = SearchKey(1).SearchItemName & MC.str.ConvWhereCondition(SearchKey(1).SearchItemFrom, SearchKey(1).SearchItemTo, "<") '以下は扱わない
                        End If
                    End If

                    ' Date quotes are collapsed exactly as for key 0.
                    If SearchKey(1).SearchItemName Like "*日" Then
                        Ws_Wheresub = Replace(Ws_Wheresub, "''", "'")
                    Else
                        Select Case SearchKey(1).SearchItemName
                            '数字
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                '出版年は抜きぬけないため特別に処理追加　2013/11/22
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                ' Quote stripping and column renaming for numeric fields, as for
                                ' key 0.
                                Ws_Wheresub = Replace(Ws_Wheresub, "出版年", "Ｔ＿図書詳細.版年")
                                Ws_Wheresub = Replace(Ws_Wheresub, "未点検回数", "Ｔ＿図書.不明図書回数")
                                Ws_Wheresub = Replace(Ws_Wheresub, "登録番号", "Ｔ＿図書.登録番号")
                            Case "大きさ"
                                Ws_Wheresub = Replace(Ws_Wheresub, "大きさ", "Ｔ＿図書詳細.判型") '追加　2009/5/16
                            Case "受入金額"
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                Ws_Wheresub = Replace(Ws_Wheresub, "受入金額", "Ｔ＿図書.価格")
                            Case "頁数"
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                Ws_Wheresub = Replace(Ws_Wheresub, "頁数", "Val([頁数])")
                        End Select
                    End If
            End Select
            ' Key 1's condition goes to Where1, which the merge pairs with the S_serch(1) block.
            Ws_Where1 = "(" & Ws_Wheresub & ") "
        End If

        ' SearchKey(2) repeats the same steps with cob_start3, storing its result in Where2.
        If Not MC.str.IsNull(SearchKey(2).SearchItemFrom) Or Not MC.str.IsNull(SearchKey(2).SearchItemTo) Then
            If SearchKey(2).SearchItemName Like "*日" Then
                If SearchKey(2).SearchItemName = "除籍日" Then
                    SearchKey(2).SearchItemName = "除籍年月日"
                End If
                If SearchKey(2).SearchItemFrom <> "" Then
                    SearchKey(2).SearchItemFrom = "'" + SearchKey(2).SearchItemFrom + "'"
                End If
                If SearchKey(2).SearchItemTo <> "" Then
                    SearchKey(2).SearchItemTo = "'" + SearchKey(2).SearchItemTo + "'"
                End If
            End If
            Select Case SearchKey(2).SearchItemName
                Case "書名", "書名ヨミ", "副書名"
                    ' Same six-column title search as key 0, built from
                    ' SearchKey(2).SearchItemFrom.
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "書名", "Ｔ＿図書詳細.書名")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "ヨミ", "かな")
                    SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"
                    Ws_Wheresub = "(Ｔ＿図書詳細.書名" & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    Ws_Wheresub += "OR (書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Ws_Wheresub += "OR (副書名" & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    Ws_Wheresub += "OR (副書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                    Ws_Wheresub += "OR (叢書名等" & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom) & ") "
                    Ws_Wheresub += "OR (叢書名等かな" & MC.str.ConvWhereCondition(StrConv(StrConv(SearchKey(2).SearchItemFrom, VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
                Case "著者名", "著者名ヨミ", "内容", "付記", "ISBN", "TRCMARCNO", "件名", "図書記号", "巻冊記号", "別置記号", "任意項目", "出版社", "受入先", "保管場所", "備考"
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "書名", "Ｔ＿図書詳細.書名")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "叢書名", "叢書名等")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "内容", "Ｔ＿図書詳細.内容紹介")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "付記", "Ｔ＿図書.付記事項")
                    '↓追加　2013/12/10
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "ヨミ", "かな")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "MARC_NO", "Ｔ＿図書.ID")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "著者名", "Ｔ＿図書詳細.著者名")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "出版社", "Ｔ＿図書詳細.出版社")
                    'クエリに"-"ハイフンがあると失敗するのでいっかんして"-"ハイフンをはずす
                    If SearchKey(2).SearchItemName = "ISBN" Then
                        ' Same ISBN handling as key 0 after hyphen removal.
                        SearchKey(2).SearchItemFrom = Replace(SearchKey(2).SearchItemFrom, "-", "")
                        '↓追加　2014/06/17
                        If SearchKey(2).SearchItemFrom.Length = 9 Then
                            SearchKey(2).SearchItemFrom = "%" & ISBN_13(SearchKey(2).SearchItemFrom) & "%"
                        ElseIf SearchKey(2).SearchItemFrom.Length = 10 Then
                            SearchKey(2).SearchItemFrom = SearchKey(2).SearchItemFrom.Substring(0, 9)
                            SearchKey(2).SearchItemFrom = "%" & ISBN_13(SearchKey(2).SearchItemFrom) & "%"
                        ElseIf SearchKey(2).SearchItemFrom.Length = 12 Then
                            SearchKey(2).SearchItemFrom = "%" & ISBN_13(SearchKey(2).SearchItemFrom) & "%"
                        ElseIf SearchKey(2).SearchItemFrom.Length = 13 Then
                            SearchKey(2).SearchItemFrom = SearchKey(2).SearchItemFrom.Substring(3, 9)
                            SearchKey(2).SearchItemFrom = "%" & ISBN_13(SearchKey(2).SearchItemFrom) & "%"
                        Else
                            SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"
                        End If
                    Else
                        SearchKey(2).SearchItemFrom = "%" & SearchKey(2).SearchItemFrom & "%"
                    End If
                    '↑追加　2014/06/17
                    Ws_Wheresub = SearchKey(2).SearchItemName & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                Case "分類記号"
                    ' Prefix pattern for 分類記号, as for key 0.
                    SearchKey(2).SearchItemFrom = SearchKey(2).SearchItemFrom & "%"
                    Ws_Wheresub = SearchKey(2).SearchItemName & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                Case Else
                    ' Flag renaming ahead of the numeric Select, as for key 0.
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "除籍本", "除籍フラグ")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "不明本", "不明図書フラグ")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "持ち出し禁止", "帯出禁止フラグ")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "バーコード印刷済", "バーコード印刷済フラグ")
                    SearchKey(2).SearchItemName = Replace(SearchKey(2).SearchItemName, "背ラベル印刷済", "背ラベル印刷済フラグ")
                    'まとめて変換
                    If SearchKey(2).SearchItemFrom <> "" Then
                        SearchKey(2).SearchItemFrom = Replace(SearchKey(2).SearchItemFrom, "はい", "1")
                        SearchKey(2).SearchItemFrom = Replace(SearchKey(2).SearchItemFrom, "いいえ", "0")
                    End If

                    ' Same range choice as key 0, driven by cob_start3's visibility.
                    If SearchKey(2).SearchItemFrom <> "" And SearchKey(2).SearchItemTo <> "" Then
                        Ws_Wheresub = SearchKey(2).SearchItemName & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo)
                    ElseIf SearchKey(2).SearchItemFrom <> "" Then
                        If cob_start3.Visible = True Then
                            Ws_Wheresub = SearchKey(2).SearchItemName & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                        Else
                            Ws_Wheresub = SearchKey(2).SearchItemName & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo, ">") '未満は扱わない
                        End If
                    Else
                        If cob_start3.Visible = True Then
                            Ws_Wheresub = SearchKey(2).SearchItemName & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom)
                        Else
                            Ws_Wheresub = SearchKey(2).SearchItemName & MC.str.ConvWhereCondition(SearchKey(2).SearchItemFrom, SearchKey(2).SearchItemTo, "<") '以下は扱わない
                        End If
                    End If

                    ' Date quotes are collapsed as for key 0.
                    If SearchKey(2).SearchItemName Like "*日" Then
                        Ws_Wheresub = Replace(Ws_Wheresub, "''", "'")
                    Else
                        Select Case SearchKey(2).SearchItemName
                            '数字
                            Case "登録番号", "除籍番号", "ID", "出版年", "本体価格", "分類", "点検フラグ", "不明図書フラグ", "除籍フラグ", "帯出禁止フラグ", "未点検回数", "バーコード印刷済フラグ", "背ラベル印刷済フラグ"
                                '出版年は抜きぬけないため特別に処理追加　2013/11/22
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                ' Numeric quote stripping and renaming, as for key 0.
                                Ws_Wheresub = Replace(Ws_Wheresub, "出版年", "Ｔ＿図書詳細.版年")
                                Ws_Wheresub = Replace(Ws_Wheresub, "未点検回数", "Ｔ＿図書.不明図書回数")
                                Ws_Wheresub = Replace(Ws_Wheresub, "登録番号", "Ｔ＿図書.登録番号")
                            Case "大きさ"
                                Ws_Wheresub = Replace(Ws_Wheresub, "大きさ", "Ｔ＿図書詳細.判型") '追加　2009/5/16
                            Case "受入金額"
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                Ws_Wheresub = Replace(Ws_Wheresub, "受入金額", "Ｔ＿図書.価格")
                            Case "頁数"
                                Ws_Wheresub = Replace(Ws_Wheresub, "'", "")
                                Ws_Wheresub = Replace(Ws_Wheresub, "頁数", "Val([頁数])")
                        End Select
                    End If
            End Select

            ' Key 2's condition goes to Where2, paired in the merge with the S_serch(2) block.
            Ws_Where2 = "(" & Ws_Wheresub & ") "
        End If

        ' A free keyword is ORed over eight columns: the six title, subtitle and series columns of
        ' the title search plus author and author kana. S_serch(0) itself is overwritten with its
        ' %...% form.
        If Not MC.str.IsNull(S_serch(0)) Then
            Ws_Wheresub = ""
            S_serch(0) = "%" & S_serch(0) & "%"
            Ws_Wheresub = "(Ｔ＿図書詳細.書名" & MC.str.ConvWhereCondition(S_serch(0)) & ") "
            ' Kana columns use the katakana-then-narrow form of the pattern, as in the title
            ' search.
            Ws_Wheresub += "OR (書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub += "OR (副書名" & MC.str.ConvWhereCondition(S_serch(0)) & ") "
            Ws_Wheresub += "OR (副書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub += "OR (叢書名等" & MC.str.ConvWhereCondition(S_serch(0)) & ") "
            Ws_Wheresub += "OR (叢書名等かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            ' Author and author kana are searched only by keywords, not by the title key branch.
            Ws_Wheresub += "OR (Ｔ＿図書詳細.著者名" & MC.str.ConvWhereCondition(S_serch(0)) & ") "
            Ws_Wheresub += "OR (著者名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(0), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            ' The keyword block is kept apart from the keys; the merge uses it only when
            ' SearchKey(0) also produced a condition, and otherwise it is dropped.
            Ws_Wheresub1 = "(" & Ws_Wheresub & ") "
        End If

        ' S_serch(1) pairs with SearchKey(1) in the merge and is dropped when Where1 is empty.
        If Not MC.str.IsNull(S_serch(1)) Then
            Ws_Wheresub = ""
            S_serch(1) = "%" & S_serch(1) & "%"
            Ws_Wheresub = "(Ｔ＿図書詳細.書名" & MC.str.ConvWhereCondition(S_serch(1)) & ") "
            Ws_Wheresub += "OR (書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub += "OR (副書名" & MC.str.ConvWhereCondition(S_serch(1)) & ") "
            Ws_Wheresub += "OR (副書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub += "OR (叢書名等" & MC.str.ConvWhereCondition(S_serch(1)) & ") "
            Ws_Wheresub += "OR (叢書名等かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub += "OR (Ｔ＿図書詳細.著者名" & MC.str.ConvWhereCondition(S_serch(1)) & ") "
            Ws_Wheresub += "OR (著者名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(1), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub2 = "(" & Ws_Wheresub & ") "
        End If

        ' S_serch(2) pairs with SearchKey(2) in the merge and is dropped when Where2 is empty.
        If Not MC.str.IsNull(S_serch(2)) Then
            Ws_Wheresub = ""
            S_serch(2) = "%" & S_serch(2) & "%"
            Ws_Wheresub = "(Ｔ＿図書詳細.書名" & MC.str.ConvWhereCondition(S_serch(2)) & ") "
            Ws_Wheresub += "OR (書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub += "OR (副書名" & MC.str.ConvWhereCondition(S_serch(2)) & ") "
            Ws_Wheresub += "OR (副書名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub += "OR (叢書名等" & MC.str.ConvWhereCondition(S_serch(2)) & ") "
            Ws_Wheresub += "OR (叢書名等かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub += "OR (Ｔ＿図書詳細.著者名" & MC.str.ConvWhereCondition(S_serch(2)) & ") "
            Ws_Wheresub += "OR (著者名かな" & MC.str.ConvWhereCondition(StrConv(StrConv(S_serch(2), VbStrConv.Katakana), VbStrConv.Narrow)) & ") "
            Ws_Wheresub3 = "(" & Ws_Wheresub & ") "
        End If

        ' Each present key condition is ORed with its paired keyword block. It is followed by that
        ' key's SearchItemJoin only when a later key also has a condition, so the result never
        ' ends with a join.
        If Ws_Where0 <> "" Then
            If Ws_Wheresub1 <> "" Then
                ' Trimming drops the trailing spaces before nesting, so "(A) " and "(B) " become
                ' "((A) OR (B)) ".
                Ws_Where0 = Ws_Where0.Trim()
                Ws_Wheresub1 = Ws_Wheresub1.Trim()
                Ws_WhereMain += "(" & Ws_Where0 & " OR " & Ws_Wheresub1 & ") "
                If Ws_Where1 <> "" Or Ws_Where2 <> "" Then
                    Ws_WhereMain += SearchKey(0).SearchItemJoin
                End If
            ElseIf Ws_Where1 <> "" Or Ws_Where2 <> "" Then
                ' Without a keyword, key 0's condition is used as is; WhereMain is still "" here,
                ' so assigning gives the same result as appending.
                Ws_WhereMain = Ws_Where0 & SearchKey(0).SearchItemJoin
            Else
                Ws_WhereMain = Ws_Where0
            End If
        End If
        ' When key 0 was blank, key 1's text starts the result. When only keys 0 and 2 are filled,
        ' the join between them comes from SearchKey(0), and SearchKey(1).SearchItemJoin is not
        ' read.
        If Ws_Where1 <> "" Then
            If Ws_Wheresub2 <> "" Then
                Ws_Where1 = Ws_Where1.Trim()
                Ws_Wheresub2 = Ws_Wheresub2.Trim()
                Ws_WhereMain += "(" & Ws_Where1 & " OR " & Ws_Wheresub2 & ") "
                If Ws_Where2 <> "" Then
                    Ws_WhereMain += SearchKey(1).SearchItemJoin
                End If
            ElseIf Ws_Where2 <> "" Then
                ' Key 1's own join is appended only when key 2 follows.
                Ws_WhereMain += Ws_Where1 & SearchKey(1).SearchItemJoin
            Else
                Ws_WhereMain += Ws_Where1
            End If
        End If
        ' The last key never gets a join after it; SearchKey(2).SearchItemJoin is not read
        ' anywhere in this method.
        If Ws_Where2 <> "" Then
            If Ws_Wheresub3 <> "" Then
                Ws_Where2 = Ws_Where2.Trim()
                Ws_Wheresub3 = Ws_Wheresub3.Trim()
                Ws_WhereMain += "(" & Ws_Where2 & " OR " & Ws_Wheresub3 & ") "
            Else
                Ws_WhereMain += Ws_Where2
            End If
        End If
        ' With nothing entered every slot is "" and the function returns "", so callers must
        ' handle an empty WHERE text.
        SqlWhere = Ws_WhereMain
    End Function
End Class
