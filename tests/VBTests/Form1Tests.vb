Imports System.IO
Imports System.Data
Imports main

''' <summary>
''' 006 Form1（かなのキーボードで本をさがす画面）：キーボード入力、さがす、並び順（きめる）、一覧からの予約・くわしい内容、もどる。
''' NarabikaeKensaku.xml を書き換えるので、各テストの後で元に戻す。
''' </summary>
Public Class Form1Tests
    Inherits MainTest

    ''' <summary>
    ''' Path of the search-order settings file in the Database folder beside the executable, which
    ''' the order (きめる) button rewrites.
    ''' </summary>
    Private ReadOnly m_Sort As String = Path.Combine(Application.StartupPath, "Database", "NarabikaeKensaku.xml")
    ''' <summary>
    ''' The file's bytes as they were before this test's Form1 opened, so Dispose can put back
    ''' whatever the test saved.
    ''' </summary>
    Private ReadOnly m_Original As Byte()
    Private m_Form As Form1

    ''' <summary>
    ''' The MainTest constructor runs before this body, so the tables are already reset when Form1
    ''' loads and reads them.
    ''' </summary>
    Public Sub New()
        ' The file is read before the form is created, so the snapshot cannot include anything the
        ' form writes while loading.
        m_Original = File.ReadAllBytes(m_Sort)
        m_Form = New Form1
        m_Form.Show()
        ' Lets pending window messages, such as the form's Load and first paint, run before any
        ' test taps a button.
        Application.DoEvents()
    End Sub

    Public Overrides Sub Dispose()
        ' m_Form is passed as well as found among the open forms, so it is disposed even when a
        ' test has already closed it. The file is restored only after the forms are gone.
        CleanUp({m_Form})
        File.WriteAllBytes(m_Sort, m_Original)
    End Sub

    ''' <summary>画面のボタンを押す（押したボタンにフォーカスが移ってから Click）</summary>
    Private Sub Tap(ByVal ParamArray keys() As String)
        For Each k As String In keys
            Dim b As Button = Ctl(Of Button)(m_Form, k)
            ' The focused button is set before the click, so the form sees the same focus a real
            ' tap would give it.
            m_Form.ActiveControl = b
            b.PerformClick()
        Next
    End Sub

    Private Function Box(ByVal name As String) As TextBox
        Return Ctl(Of TextBox)(m_Form, name)
    End Function

    Private Function Grid() As DataGrid
        Return Ctl(Of DataGrid)(m_Form, "Grid_Search")
    End Function

    ''' <summary>一覧に出ている本（書名の列）</summary>
    Private Function Titles() As String()
        ' The grid is bound to a DataSet with DataMember naming the table, so the rows are read
        ' from that table rather than from the grid cells.
        Dim t As DataTable = CType(Grid().DataSource, DataSet).Tables(Grid().DataMember)
        ' The titles come back in the table's row order, which is the order the sort assertions
        ' below compare against.
        Return t.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("書名"))).ToArray()
    End Function

    <Fact>
    Public Sub KeyboardTypesIntoTheFocusedBox()
        ' 開いたときはキーワード欄。か゛ は゜ １ Ａ ＊ あける あ けす
        Tap("M_B21", "M_B011", "M_B61", "M_B012", "M_B1", "M_Ba", "M_B013", "M_Bsp", "M_B11", "M_Bdel")
        ' か plus ゛ gives が and は plus ゜ gives ぱ. The space is followed by あ, and the delete key
        ' then removes that あ, so the text ends in the full-width space.
        Assert.Equal("がぱ１Ａ＊　", Box("txt_KeyWord").Text)
        ' M_Bre empties the whole box in one tap.
        Tap("M_Bre")
        Assert.Equal("", Box("txt_KeyWord").Text)

        ' Moving focus to the author box sends the following key taps there and leaves the keyword
        ' box as it was.
        m_Form.ActiveControl = Box("txt_Tyosyameir")
        Tap("M_B54", "M_B25")
        Assert.Equal("ねこ", Box("txt_Tyosyameir").Text)
        Assert.Equal("", Box("txt_KeyWord").Text)
    End Sub

    <Fact>
    Public Sub SearchListsBooksHoldingAllWordsWithIconAndCount()
        ' The two words are separated by a full-width space, and a book is listed only if it
        ' matches both of them.
        Box("txt_KeyWord").Text = "ねこ　はらぺこ"
        Tap("but_search")

        Assert.Equal({"はらぺこねこの一週間"}, Titles())
        ' The 詳細 column holds the path of the icon image that opens the details, not text.
        Assert.EndsWith("Zoom.bmp", CStr(CType(Grid().DataSource, DataSet).Tables("検索").Rows(0)("詳細")))
        Assert.Equal("1さつ", Ctl(Of Label)(m_Form, "Label9").Text)
        Assert.True(Ctl(Of Panel)(m_Form, "Panel5").Visible)
        ' After a search the list panel replaces the keyboard panel.
        Assert.False(Ctl(Of Panel)(m_Form, "Panel1").Visible)

        ' This returns to the keyboard, so the next search starts from the keyboard panel.
        Tap("M_Button51")
        Box("txt_KeyWord").Text = "ねこ　ほし"
        ' The answer is queued before the click because the message box is modal and the click
        ' does not return until it closes.
        Answer(DialogResult.OK, m_Msgs)
        Tap("but_search")
        Assert.Equal({"じょうけんにあう本は、ありません"}, m_Msgs)
        Assert.False(Ctl(Of Panel)(m_Form, "Panel5").Visible)
    End Sub

    <Fact>
    Public Sub TitleBoxSearchesTitleReadingsWithWildcard()
        ' 本のなまえ：書名かな（半角カタカナ）をひらがなで。＊ はなんでもよい文字
        m_Form.ActiveControl = Box("txt_Syomei")
        ' The hiragana pattern is matched against the half-width katakana reading ﾎｼﾉﾌｼｷﾞｽﾞｶﾝ, and
        ' ＊ stands for the の ふしぎ part in the middle.
        Box("txt_Syomei").Text = "ほし＊ずかん"
        Tap("but_search")
        Assert.Equal({"星のふしぎ図鑑"}, Titles())
    End Sub

    <Fact>
    Public Sub DecidedOrderIsSavedAndUsedByTheNextSearch()
        ' An empty search lists both books, and the default order puts ID 1 first.
        Tap("but_search")
        Assert.Equal({"はらぺこねこの一週間", "星のふしぎ図鑑"}, Titles())

        ' Sorting by call number puts '440ウ' before '913ヤ', which reverses the default order.
        Ctl(Of ComboBox)(m_Form, "cob_Narabi1").SelectedItem = "請求番号"
        Tap("but_Decision")
        ' The decision is written to the XML file as Personal1, and the list already on screen is
        ' re-sorted at the same time.
        Assert.Contains("<Personal1>請求番号</Personal1>", File.ReadAllText(m_Sort))
        Assert.Equal({"星のふしぎ図鑑", "はらぺこねこの一週間"}, Titles())
        Assert.Equal(2, Grid().VisibleRowCount)    ' 表だけでなく一覧にも 2 行出ている

        ' A fresh search reads the saved order from the file, so the new order still holds after
        ' going back to the keyboard.
        Tap("M_Button51", "but_search")
        Assert.Equal({"星のふしぎ図鑑", "はらぺこねこの一週間"}, Titles())
    End Sub

    <Fact>
    Public Sub ResultRowOpensReservationOrDetailsAndRefusesBooksThatCannotBeLent()
        ' 書誌 2: 貸せる 1 冊が貸出中、ほかは帯出禁止 → Zoom_3（かりられません）
        MainDb.Lend(100004, 1001, -1, 6)
        Tap("but_search")

        Dim opened As String = Nothing
        ' The handler is registered before the cell change because setting CurrentCell opens the
        ' dialog modally and blocks.
        OnNext(Function(f) TypeOf f Is frm_Etc_BookID_Detail, Sub(f)
                                                                 opened = CType(f, frm_Etc_BookID_Detail).txt_BookID
                                                                 f.Close()
                                                             End Sub)
        ' The cell is given as (row, column). In the default order row 1 is book 2, and column 4
        ' opens its details.
        Grid().CurrentCell = New DataGridCell(1, 4)
        Assert.Equal("2", opened)

        Answer(DialogResult.OK, m_Msgs)
        ' Column 3 of the same row asks to reserve, and the form refuses because no copy can be
        ' lent.
        Grid().CurrentCell = New DataGridCell(1, 3)
        Assert.Equal({"予約できません。"}, m_Msgs)

        OnNext(Function(f) TypeOf f Is frm_Etc_Yoyaku, Sub(f)
                                                          opened = CType(f, frm_Etc_Yoyaku).txt_BookID
                                                          f.Close()
                                                      End Sub)
        ' Row 0 is book 1, which still has copies that can be lent, so column 3 opens the
        ' reservation dialog for it.
        Grid().CurrentCell = New DataGridCell(0, 3)
        Assert.Equal("1", opened)
    End Sub

    <Fact>
    Public Sub BackGoesFromTheListToTheKeyboardThenCloses()
        ' From the list, M_Button51 goes back to the keyboard; tapping it again from the keyboard
        ' closes and disposes the form.
        Tap("but_search", "M_Button51")
        Assert.False(Ctl(Of Panel)(m_Form, "Panel5").Visible)
        Assert.True(Ctl(Of Panel)(m_Form, "Panel1").Visible)
        Assert.True(m_Form.Visible)

        Tap("M_Button51")
        Assert.True(m_Form.IsDisposed)
    End Sub

End Class
