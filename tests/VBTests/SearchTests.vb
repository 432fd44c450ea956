Imports main

''' <summary>
''' 006 条件検索 frm_14_Search（漢字モード）、本の詳細 frm_Etc_BookID_Detail、予約 frm_Etc_Yoyaku。
''' SpJrConfig.xml を Mode=1・Flg_Yoyaku=1 にして使い、各テストの後で元に戻す。
''' </summary>
Public Class SearchTests
    Inherits MainTest

    Private ReadOnly m_Dialogs As New List(Of Form)   ' 閉じたダイアログ（プログラムは Dispose しない）

    Public Sub New()
        ' xUnit builds a new instance for every test, so each test starts with Mode 1,
        ' reservations on and the extra title 3.
        SetConfig("Mode", "1")
        SetConfig("Flg_Yoyaku", "1")
        ' ISBN と、帯出禁止の 1 冊だけの書誌 3
        MainDb.Exec("UPDATE Ｔ＿図書詳細 SET ISBN = '978-4-123456-78-4' WHERE ID = 1")
        MainDb.Exec("INSERT INTO Ｔ＿図書詳細 (ID, 書名, 著者名) VALUES (3, '古い地図', '地図会')")
        ' 100007 is the only copy of title 3 and is marked not for loan. The reservation test
        ' relies on this when title 3 is refused.
        MainDb.Exec("INSERT INTO Ｔ＿図書 (登録番号, ID, 除籍フラグ, 不明図書フラグ, 帯出禁止フラグ) VALUES (100007, 3, 0, 0, 1)")
    End Sub

    Public Overrides Sub Dispose()
        ' This is the per-test teardown. It hands CleanUp the dialogs that the program closes but
        ' never disposes.
        CleanUp(m_Dialogs)
    End Sub

    ''' <summary>検索画面を開き、条件（項目, 値）を 1 から順に入れて「検索開始」を押す。and1: 1 と 2 の間を AND にするか</summary>
    Private Function Search(ByVal frm As frm_14_Search, ByVal and1 As Boolean, ByVal ParamArray cond() As String) As DataGrid
        If Not frm.Visible Then frm.Show()
        Ctl(Of RadioButton)(frm, If(and1, "lbl_and", "lbl_or")).Checked = True
        For i As Integer = 0 To 2
            ' Conditions come in item/value pairs: slot i+1 takes cond(2i) and cond(2i+1). With a
            ' single pair, slots 2 and 3 get an empty item and keep whatever text they had before.
            Ctl(Of ComboBox)(frm, "cob_item" & (i + 1)).SelectedItem = If(i * 2 < cond.Length, cond(i * 2), "")
            If i * 2 < cond.Length Then Ctl(Of TextBox)(frm, "txt_start" & (i + 1)).Text = cond(i * 2 + 1)
        Next
        Click(frm, "but_search_Click")
        Return Ctl(Of DataGrid)(frm, "Grid_Search")
    End Function

    Private Function Rows(ByVal g As DataGrid) As String()
        Dim t As DataTable = CType(g.DataSource, DataSet).Tables("検索")
        ' Column 0 of table 検索 is sorted, so these assertions ignore the display order.
        Return t.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).OrderBy(Function(x) x).ToArray()
    End Function

    <Fact>
    Public Sub SearchJoinsConditionsWithAndOrAndReportsNoHit()
        SetConfig("UseMstDir", "　")    ' 005 が空の保存先を書いた設定（全角空白）でも開く
        Dim frm As New frm_14_Search
        ' 著者名 OR ISBN(10 桁・ハイフンあり → ISBN-13)
        Assert.Equal({"はらぺこねこの一週間", "星のふしぎ図鑑"}, Rows(Search(frm, False, "著者名", "宇宙", "ISBN", "4-12-345678-X")))
        ' 一覧は Database\NarabikaeKensaku.xml の順（書名かな。かなのない本が先）
        Dim listed As DataGrid = Search(frm, False, "書名", "の", "書名", "地図")
        ' Cells are read through the grid indexer, so the displayed order is what gets compared
        ' here.
        Assert.Equal({"古い地図", "はらぺこねこの一週間", "星のふしぎ図鑑"}, Enumerable.Range(0, 3).Select(Function(i) CStr(listed(i, 0))))
        Assert.Equal(3, listed.VisibleRowCount)    ' 2 度目の検索も表だけでなく一覧に出ている
        ' 書名ヨミ AND 件名 AND 分類記号、ISBN 13 桁ハイフンなし、出版社、内容
        Assert.Equal({"はらぺこねこの一週間"}, Rows(Search(frm, True, "書名ヨミ", "ﾊﾗﾍﾟｺ", "件名", "ねこ", "分類記号", "91")))
        ' The 13-digit search without hyphens still matches the stored 978-4-123456-78-4.
        Assert.Equal({"はらぺこねこの一週間"}, Rows(Search(frm, True, "ISBN", "9784123456784")))
        Assert.Equal({"星のふしぎ図鑑"}, Rows(Search(frm, True, "出版社", "みらい", "内容", "惑星")))
        Answer(DialogResult.OK, m_Msgs)
        Dim g As DataGrid = Search(frm, True, "書名", "ねこ", "著者名", "宇宙")
        Assert.Empty(Rows(g))
        ' The no-hit search records only its notice, and the caption falls back to 未登録.
        Assert.Equal({"条件に該当する本は、ありません"}, m_Msgs)
        Assert.Equal("蔵書検索　-　[未登録]", g.CaptionText)
        frm.ActiveControl = g    ' 空の一覧をクリックしても落ちない
        ' 「・」とかっこのある書名：かっこも検索語のまま探す
        MainDb.Exec("UPDATE Ｔ＿図書詳細 SET 書名 = '古い・地図(上)' WHERE ID = 3")
        Answer(DialogResult.OK, m_Msgs)    ' 見つからないときの知らせに答える（待ったままにしない）
        Assert.Equal({"古い・地図(上)"}, Rows(Search(frm, True, "書名", "古い・地図(上)")))
    End Sub

    <Fact>
    Public Sub DetailColumnOpensBookDetails()
        Dim g As DataGrid = Search(New frm_14_Search, True, "書名", "星")
        Dim title As String = Nothing, copies As Integer
        OnNext(Function(f) TypeOf f Is frm_Etc_BookID_Detail,
               Sub(f)
                   title = Ctl(Of Label)(f, "lbl_Syomei").Text
                   copies = Ctl(Of ListView)(f, "LV_Book").Items.Count
                   f.Close()
                   m_Dialogs.Add(f)
               End Sub)
        ' Setting CurrentCell on column 4 opens the detail dialog by itself. The caption then
        ' shows the position 1 / 1 and the title.
        g.CurrentCell = New DataGridCell(0, 4)
        Assert.Equal("星のふしぎ図鑑", title)
        Assert.Equal(3, copies)
        Assert.Equal("蔵書数　-　[ 1 / 1 ] 星のふしぎ図鑑", g.CaptionText)
        ' 予約を使わない設定：予約の列がなく 4 列目が詳細（並べなおした一覧でも）
        SetConfig("Flg_Yoyaku", "0")
        title = Nothing
        Dim frm As New frm_14_Search
        frm.Show()
        ' Assigning txt_Narabi re-sorts the list. The title's row is therefore looked up
        ' afterwards, and column 3 opens the detail because there is no reserve column.
        frm.txt_Narabi = "0"
        g = Ctl(Of DataGrid)(frm, "Grid_Search")
        Dim row As Integer = Array.IndexOf(CType(g.DataSource, DataSet).Tables("検索").Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray(), "星のふしぎ図鑑")
        OnNext(Function(f) TypeOf f Is frm_Etc_BookID_Detail,
               Sub(f)
                   title = Ctl(Of Label)(f, "lbl_Syomei").Text
                   f.Close()
                   m_Dialogs.Add(f)
               End Sub)
        g.CurrentCell = New DataGridCell(row, 3)
        Assert.Equal("星のふしぎ図鑑", title)
    End Sub

    ''' <summary>予約欄から予約画面を開き、act を行って閉じる</summary>
    Private Sub Reserve(ByVal title As String, ByVal act As Action(Of frm_Etc_Yoyaku))
        Dim g As DataGrid = Search(New frm_14_Search, True, "書名", title)
        OnNext(Function(f) TypeOf f Is frm_Etc_Yoyaku,
               Sub(f)
                   act(CType(f, frm_Etc_Yoyaku))
                   f.Close()
                   m_Dialogs.Add(f)
               End Sub)
        ' Column 3 is the reservation column while Flg_Yoyaku is 1. The act callback runs inside
        ' the dialog before it is closed and kept for cleanup.
        g.CurrentCell = New DataGridCell(0, 3)
    End Sub

    Private Function Yoyaku(ByVal y As Form) As DataTable
        Return CType(Ctl(Of DataGrid)(y, "Grid_Yoyaku").DataSource, DataTable)
    End Function

    Private Function Reserved(ByVal id As Integer, ByVal user As Integer) As Integer
        Return CInt(MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿予約 WHERE ID = @p0 AND 生徒番号 = @p1", id, user))
    End Function

    <Fact>
    Public Sub ReserveFoundBookByCardNumberAndByName()
        Dim book As String = Nothing, name As String = Nothing, kigen As String = Nothing
        Dim reservations As New List(Of String)
        Reserve("はらぺこ",
                Sub(y)
                    book = Ctl(Of Label)(y, "txt_BookName").Text
                    kigen = Ctl(Of MaskedTextBox)(y, "txt_Kigen").Text
                    Ctl(Of TextBox)(y, "txt_Code").Text = "1001"
                    ' Validating card 1001 fills its name. The name search afterwards selects 1002
                    ' through the user search dialog.
                    Click(y, "txt_Code_Validated")
                    name = Ctl(Of TextBox)(y, "txt_Name").Text
                    ' 名前で選ぶ（利用者検索）
                    OnNext(Function(f) TypeOf f Is frm_Etc_UserSearch,
                           Sub(u)
                               Ctl(Of TextBox)(u, "txt_Name").Text = "佐藤"
                               Click(u, "but_Search_Click")
                               Click(u, "but_OK_Click")
                               m_Dialogs.Add(u)
                           End Sub)
                    Click(y, "but_Search_Click")
                    For Each r As DataRow In Yoyaku(y).Rows
                        reservations.Add(r("生徒氏名") & ":" & r("書名") & ":" & r("選択"))
                    Next
                End Sub)
        Assert.Equal("はらぺこねこの一週間", book)
        Assert.Equal(MainDb.D(6), kigen)
        Assert.Equal("山田 太郎", name)
        ' Both the card-number route and the name route leave a reservation row on title 1.
        Assert.Equal(1, Reserved(1, 1001))
        Assert.Equal(1, Reserved(1, 1002))
        Assert.Equal({"佐藤 花子:はらぺこねこの一週間:True"}, reservations)
    End Sub

    <Fact>
    Public Sub NameListShowsUsersWithEmptyClassFields()
        Dim found As New List(Of String)
        Reserve("はらぺこ",
                Sub(y)
                    ' 名前を入れて Enter → 利用者一覧（学科・出席番号が NULL の利用者も出る）
                    For Each n As String In {"山田", "中村"}
                        Ctl(Of TextBox)(y, "txt_Name").Text = n
                        Raise(y, "txt_Name_KeyDown", y, New KeyEventArgs(Keys.Enter))
                        For Each it As ListViewItem In Ctl(Of ListView)(y, "LV_User").Items
                            ' SubItems 5 and 6 hold the name and the user number.
                            found.Add(it.SubItems(5).Text & ":" & it.SubItems(6).Text)
                        Next
                    Next
                End Sub)
        Assert.Equal({"山田 太郎:1001", "中村 先生:9001"}, found)
    End Sub

    <Fact>
    Public Sub ReservationRefusedOverLimitOrForBookThatCannotBeLent()
        ' 1002 は予約可能冊数 2 冊まで予約済み、1001 は同じ本を予約済み
        MainDb.Exec("INSERT INTO Ｔ＿予約 (ID, 生徒番号, 予約日) VALUES (2, 1002, @p0), (9, 1002, @p0), (1, 1001, @p0)", MainDb.D(-1))
        Reserve("はらぺこ",
                Sub(y)
                    Answer(DialogResult.OK, m_Msgs)
                    Ctl(Of TextBox)(y, "txt_Code").Text = "1002"
                    ' 1002 is already at its limit of two reservations, so validating it raises
                    ' the refusal. Validating the same number again adds no second message.
                    Click(y, "txt_Code_Validated")
                    ' 同じ番号のまま欄を離れても（戻る）もう一度は断らない
                    Answer(DialogResult.OK, m_Msgs)
                    Click(y, "txt_Code_Validated")
                    StopAll()
                    Ctl(Of TextBox)(y, "txt_Code").Text = "1001"
                    ' 1001 already has title 1 reserved, so its reservation count stays at 1.
                    Click(y, "txt_Code_Validated")
                End Sub)
        Assert.Equal({"予約できるのは、2冊までです。"}, m_Msgs)
        Assert.Equal(0, Reserved(1, 1002))
        Assert.Equal(1, Reserved(1, 1001))
        ' 帯出禁止だけの本は予約欄で断る
        Dim g As DataGrid = Search(New frm_14_Search, True, "書名", "地図")
        Answer(DialogResult.OK, m_Msgs)
        g.CurrentCell = New DataGridCell(0, 3)
        Assert.Equal("予約できません。", m_Msgs.Last())
        ' The refusal comes from the search list itself, and no reservation dialog is left open.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is frm_Etc_Yoyaku)
    End Sub

    <Fact>
    Public Sub DialogSelectsReturnedTodayReleasesMovesOnEnterAndCloses()
        MainDb.Exec("INSERT INTO Ｔ＿予約 (ID, 生徒番号, 予約日) VALUES (1, 1001, @p0), (2, 1002, @p0)", MainDb.D(-1))
        ' A copy of title 1 returned today is seeded before the dialog opens on title 1 for
        ' frm_14_Search.
        MainDb.Lend(100001, 1101, -7, 7, 0)
        Dim y As New frm_Etc_Yoyaku
        y.OwnerFormName = "frm_14_Search"
        y.txt_BookID = "1"
        y.Show()
        ' This formats every reservation as ID=選択 so that the selection state can be compared as
        ' one string.
        Dim sel As Func(Of String) = Function() String.Join(",", Yoyaku(y).Rows.Cast(Of DataRow)().Select(Function(r) r("ID") & "=" & r("選択")))
        Assert.Equal("1=False,2=False", sel())
        ' 予約帳の 2 行目を選ぶ
        Ctl(Of DataGrid)(y, "Grid_Yoyaku").CurrentCell = New DataGridCell(1, 0)
        Assert.Equal("予約　-　[ 2 / 2 ]", Ctl(Of DataGrid)(y, "Grid_Yoyaku").CaptionText)
        ' With the second row current, choosing still marks ID 1, and releasing clears it again.
        Click(y, "but_Choice_Click")
        Assert.Equal("1=True,2=False", sel())
        Click(y, "but_Release_Click")
        Assert.Equal("1=False,2=False", sel())
        ' Enter で次の項目（氏名は TabStop なし → 予約帳）へ
        y.ActiveControl = Ctl(Of TextBox)(y, "txt_Code")
        Dim e As New KeyPressEventArgs(ChrW(13))
        Raise(y, "frm_Etc_Yoyaku_KeyPress", y, e)
        ' The Enter handler marks the key handled and skips the name field, which has no tab stop.
        ' Focus may land on the grid or on an edit control inside it, hence the Contains check.
        Assert.True(e.Handled)
        Dim grid As DataGrid = Ctl(Of DataGrid)(y, "Grid_Yoyaku")
        Assert.True(grid Is y.ActiveControl OrElse grid.Contains(y.ActiveControl))
        Click(y, "but_Close_Click")
        ' Closing only hides the dialog, so the test checks Visible and not disposal.
        Assert.False(y.Visible)
    End Sub

    <Fact>
    Public Sub MoveThroughResultsAndClose()
        Dim frm As New frm_14_Search
        Dim g As DataGrid = Search(frm, True, "書名", "の")
        Click(frm, "but_last_Click")
        ' StartsWith is used because the caption continues with the title after the position. Last
        ' gives 2 / 2, previous 1 / 2, next 2 / 2 and first 1 / 2.
        Assert.StartsWith("蔵書数　-　[ 2 / 2 ]", g.CaptionText)
        Click(frm, "but_proceed_Click")
        Assert.StartsWith("蔵書数　-　[ 1 / 2 ]", g.CaptionText)
        Click(frm, "but_Next_Click")
        Assert.StartsWith("蔵書数　-　[ 2 / 2 ]", g.CaptionText)
        Click(frm, "but_first_Click")
        Assert.StartsWith("蔵書数　-　[ 1 / 2 ]", g.CaptionText)
        Click(frm, "but_Close_Click")
        Assert.False(frm.Visible)
    End Sub

End Class
