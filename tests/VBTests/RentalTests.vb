Imports main

''' <summary>
''' 006 貸出返却（frm_21_Rental）とクラス選択（frm_ClassRental）：貸出、返却、貸出を断る確認、クラス貸出。
''' 画面はメニューと同じく基本情報（clsCommon.GetBaseinfo）を渡して開き、利用者・資料の番号を入れて確定の処理を呼ぶ。
''' SpJrConfig.xml は Mode 0（ひらがなの文言）。
''' </summary>
Public Class RentalTests
    Inherits MainTest

    ''' <summary>メニューと同じように画面を開く（frm: "kasidasi" / "henkyaku" / ""、oneBox: 一括入力の欄 Group_Code を出す）</summary>
    Private Function Open(Optional ByVal frm As String = "", Optional ByVal oneBox As Boolean = False) As frm_21_Rental
        ' The base info is loaded the same way the menu loads it and is passed to the constructor.
        ' The frm value picks the mode: the tests expect 本をかりる for an empty value and 本をかえす for
        ' "henkyaku".
        Dim info As BaseInfo = Nothing
        Call New clsCommon().GetBaseinfo(info, "")
        Dim f As New frm_21_Rental(info)
        f.frm = frm
        ' Making Group_Code visible switches the screen to the single-field entry that the
        ' history-grid test drives through txt_AllCode.
        Ctl(Of GroupBox)(f, "Group_Code").Visible = oneBox
        f.Show()
        ' Pumping queued messages lets the form finish showing before any test reads its controls.
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>番号の欄に入れて Enter（フォームの KeyPress が次の欄へ移し、欄の確定の処理が走る）</summary>
    Private Sub Scan(ByVal f As Form, ByVal box As String, ByVal code As String)
        Dim t As TextBox = Ctl(Of TextBox)(f, box)
        ' Focus is set before the Enter is raised because the form-level KeyPress moves on from
        ' whichever field is active. The carriage return stands in for the Enter that a barcode
        ' reader sends.
        t.Focus()
        t.Text = code
        Raise(f, "frm_21_Rental_KeyPress", f, New KeyPressEventArgs(Chr(13)))
        Application.DoEvents()
    End Sub

    Private Sub Guest(ByVal f As Form, ByVal code As String)
        Scan(f, "txt_GuestCode", code)
    End Sub

    Private Sub Book(ByVal f As Form, ByVal code As String)
        Scan(f, "txt_BooksCode", code)
    End Sub

    Private Function Txt(ByVal f As Form, ByVal name As String) As String
        Return Ctl(Of Control)(f, name).Text
    End Function

    Private Function Grid(ByVal f As Form) As DataTable
        ' Row values come from the DataTable bound to the history grid, not from the painted
        ' cells.
        Return CType(Ctl(Of DataGrid)(f, "dgHistory").DataSource, DataTable)
    End Function

    Private Function OnLoan(ByVal book As Integer) As Object
        ' A returned loan keeps its row with the flag cleared, which is why the return test can
        ' still read 返却年月日 after this count drops to 0.
        Return MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 登録番号 = @p0 AND 貸出中フラグ = 1", book)
    End Function

    <Fact>
    Public Sub Lend_WritesLoanWithDueDateAndShowsIt()
        Dim f As frm_21_Rental = Open()
        Assert.Equal("本をかりる", Txt(f, "lbl_Proc"))
        Assert.Equal("としょかんだより", Txt(f, "Mssage"))

        Guest(f, "1001")
        Assert.Equal("やまだ　たろう", Txt(f, "txt_Simei"))
        Book(f, "100001")

        ' Both date columns are compared after formatting to yyyy/MM/dd, so any time part stored
        ' with the loan does not matter.
        Assert.Equal(D(7), CDate(MainDb.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出 WHERE 登録番号 = 100001 AND 生徒番号 = 1001 AND 貸出中フラグ = 1")).ToString("yyyy/MM/dd"))
        Assert.Equal(D(0), CDate(MainDb.Scalar("SELECT 貸出年月日 FROM Ｔ＿貸出 WHERE 登録番号 = 100001")).ToString("yyyy/MM/dd"))
        Assert.Equal("100001", CStr(Grid(f).Rows(0)("登録番号")))
        Assert.Equal("1", Txt(f, "txt_KojinMihenkyaku"))
        Assert.Equal("1", Txt(f, "txt_Rental"))
        ' The click handler is called directly, so CurrentCell is set first to give it a row to
        ' act on.
        Ctl(Of DataGrid)(f, "dgHistory").CurrentCell = New DataGridCell(0, 0)
        Click(f, "dgHistory_Click")                                                 '履歴を押しても同じ利用者の履歴
        Assert.Equal(1, Grid(f).Rows.Count)
        ' The four labels make up the completion sentence. Joining them with single spaces checks
        ' their text and their order in one assertion.
        Assert.Equal("やまだ　たろう さんが はらぺこねこの一週間 かりました。",
                     Txt(f, "Label1") & " " & Txt(f, "Label2") & " " & Txt(f, "lbl_siryoumei") & " " & Txt(f, "lbl_action"))
        f.Dispose()

        MainDb.Exec("UPDATE Ｔ＿基本情報 SET Cute_CD = 1")                            '番号の末尾の 1 文字（チェック文字）を落とす
        f = Open()
        Guest(f, "10029")
        Assert.Equal("さとう　はなこ", Txt(f, "txt_Simei"))
    End Sub

    <Fact>
    Public Sub Return_ClosesLoanShowsDaysOverReservationAndPreviousYearLoan()
        MainDb.Lend(100001, 1001, -10, -3)
        MainDb.Lend(100004, 1002, -2, 5)
        ' The reservation by user 1101 is on title ID 2. Returning copy 100004 then announces the
        ' reserver, shown as 3年 2組 田中 次郎.
        MainDb.Exec("INSERT INTO Ｔ＿予約 (ID, 生徒番号, 予約日) VALUES (2, 1101, @p0)", D(-1))
        Dim f As frm_21_Rental = Open("henkyaku")
        Assert.Equal("本をかえす", Txt(f, "lbl_Proc"))
        Book(f, "0")                                                                 '資料番号 0 は断って消す
        ' After a refused code the field must be empty so that the next scan starts clean.
        Assert.Equal("", Txt(f, "txt_BooksCode"))

        Book(f, "100001")
        Assert.Equal(0, CInt(OnLoan(100001)))
        Assert.Equal(D(0), CDate(MainDb.Scalar("SELECT 返却年月日 FROM Ｔ＿貸出 WHERE 登録番号 = 100001")).ToString("yyyy/MM/dd"))
        ' The loan seeded with -10 and -3 is returned three days after its due date. The message
        ' shows that date as M/d followed by +3日.
        Assert.Equal("へんきゃく日オーバー (" & Today.AddDays(-3).ToString("M/d") & ") +3日", Txt(f, "Mssage"))
        Assert.Equal("かえしました。", Txt(f, "lbl_action"))

        Book(f, "100004")
        Assert.Equal(0, CInt(OnLoan(100004)))
        Assert.Equal("予約資料が返却されました。 予約日 " & D(-1) & " 予約者 3年 2組 田中 次郎", Txt(f, "Mssage"))

        ' This previous-year loan is dated 400 days back and is due seven days after that.
        ' Returning it must leave no row when counted with the same marker. A current-year return,
        ' by contrast, keeps its row and fills 返却年月日.
        MainDb.Exec("/*Kanendo*/ INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日) VALUES (100002, 1002, 1, @p0, @p1)", D(-400), D(-393))
        Book(f, "100002")                                                            '前年度の貸出の返却
        Assert.Equal(0, CInt(MainDb.Scalar("/*Kanendo*/ SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 登録番号 = 100002")))
        Assert.Equal("かえしました。", Txt(f, "lbl_action"))
    End Sub

    <Fact>
    Public Sub Return_ReservedBookHidesReserverWhenBaseInfoSaysSo()
        ' With 予約者名表示 at 0, the reserver's year, class and name become asterisks, while the
        ' reservation date is still shown.
        MainDb.Exec("UPDATE Ｔ＿基本情報 SET 予約者名表示 = 0")
        MainDb.Lend(100004, 1002, -2, 5)
        MainDb.Exec("INSERT INTO Ｔ＿予約 (ID, 生徒番号, 予約日) VALUES (2, 1101, @p0)", D(-1))
        Dim f As frm_21_Rental = Open("henkyaku")
        Book(f, "100004")
        Assert.Equal("予約資料が返却されました。 予約日 " & D(-1) & " 予約者 ＊＊年 ＊＊＊組 ＊＊＊＊＊＊", Txt(f, "Mssage"))
    End Sub

    <Fact>
    Public Sub ClassLending_LendsToClassAsStudentZero()
        Dim f As frm_21_Rental = Open()
        ' In the first pass the dialog's exit button is clicked, so no class is chosen and the
        ' borrower name stays empty.
        OnNext(Function(d) TypeOf d Is frm_ClassRental, Sub(d) Click(d, "btn_Exit_Click"))
        Press(f, "btu_Class")                                                       '戻る：クラス貸出にしない
        Assert.Equal("", Txt(f, "txt_Simei"))
        OnNext(Function(d) TypeOf d Is frm_ClassRental,
               Sub(d)
                   ' SelectedItem only takes a value equal to an existing item, so the text must
                   ' match the combo entry exactly, spaces included.
                   Ctl(Of ComboBox)(d, "cmb_Class").SelectedItem = " - 3 年 1 組 "
                   Click(d, "btn_Find_Click")
               End Sub)
        Ctl(Of Button)(f, "btu_Class").PerformClick()
        ' A class loan shows *クラス貸出* as the name and puts 0 in the guest field. The loan row
        ' therefore gets 生徒番号 0 together with the chosen year and class.
        Assert.Equal("*クラス貸出*", Txt(f, "txt_Simei"))
        Assert.Equal("0", Txt(f, "txt_GuestCode"))

        Book(f, "100001")
        Assert.Equal(1, CInt(MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 登録番号 = 100001 AND 生徒番号 = 0 AND 学年 = 3 AND クラス = '1' AND 貸出中フラグ = 1")))
        ' The due date expected for a class loan differs from the one expected for the individual
        ' loan in the first test.
        Assert.Equal(D(14), CDate(MainDb.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出 WHERE 登録番号 = 100001")).ToString("yyyy/MM/dd"))
        Assert.Equal(1, Grid(f).Rows.Count)
        Assert.Equal("1", Txt(f, "txt_KojinKasidasi"))
    End Sub


    ''' <summary>利用者、資料の順に入れて、メッセージ欄を返す</summary>
    Private Function Lend(ByVal f As Form, ByVal guestCode As String, ByVal bookCode As String) As String
        Guest(f, guestCode)
        Book(f, bookCode)
        ' The message field is read after the book scan. It holds whatever the last check wrote,
        ' or a refusal left by the borrower scan.
        Return Txt(f, "Mssage")
    End Function

    <Fact>
    Public Sub Refusals_UnknownOrNonNumericCodesAndBooksNotToLend()
        MainDb.Exec("UPDATE Ｔ＿図書 SET 不明図書フラグ = 1 WHERE 登録番号 = 100003")
        Dim f As frm_21_Rental = Open()
        Guest(f, "9999")
        Assert.Equal("ばんごうのせいとはいません。", Txt(f, "Mssage"))
        Guest(f, "12A")
        Assert.Equal("すうじでにゅうりょくしてください。", Txt(f, "Mssage"))

        ' A non-numeric book code leaves the message empty, unlike the non-numeric borrower code
        ' just above.
        Assert.Equal("", Lend(f, "1001", "12A"))
        Dim box As TextBox = Ctl(Of TextBox)(f, "txt_BooksCode")                    '全角の番号のあとに打つ
        box.Text = "１０"
        box.SelectionStart = 2
        Raise(f, "txt_BooksCode_KeyPress", box, New KeyPressEventArgs("0"c))
        ' The assertion only requires the caret to stay at position 2 after the keypress handler
        ' has run on the full-width text.
        Assert.Equal(2, box.SelectionStart)
        Assert.Equal("ばんごうの本はありません。", Lend(f, "1001", "999999"))
        ' For an unknown number the book-name label gets its own text besides the message.
        Assert.Equal("該当する資料がありません。", Txt(f, "lbl_BookName"))
        For Each code As String In New String() {"100005", "100006", "100003"}     '除籍・帯出禁止・不明
            Assert.Equal("この本は、かしだすことができません。", Lend(f, "1001", code))
        Next
        ' None of the refusals above may leave a loan row behind.
        Assert.Equal(0, CInt(MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出")))
    End Sub

    <Fact>
    Public Sub Refusals_OnLoanReturnedTodayReservedFirstAndOutsideTerms()
        MainDb.Lend(100001, 1002, -1, 6)
        ' 100004 is seeded with an extra trailing 0 and is then refused as a book returned today.
        MainDb.Lend(100004, 1001, 0, 7, 0)
        MainDb.Exec("INSERT INTO Ｔ＿予約 (ID, 生徒番号, 予約日) VALUES (1, 1101, @p0)", D(-1))
        Dim f As frm_21_Rental = Open()
        ' User 1101's reservation on title 1 comes first, so lending 100002 to 1001 is refused.
        Assert.Equal("先に予約している利用者がいるので、貸出できません。", Lend(f, "1001", "100002"))
        Assert.Equal("この本は、かしだすことができません。", Lend(f, "1001", "100006"))   '予約で断った次の帯出禁止
        Assert.Equal("きょうかえした本は、かしだせません。", Lend(f, "1001", "100004"))
        MainDb.Exec("DELETE FROM Ｔ＿予約")
        Lend(f, "1001", "100001")                                                   '自動返却して貸す
        Assert.Equal(1001, CInt(MainDb.Scalar("SELECT 生徒番号 FROM Ｔ＿貸出 WHERE 登録番号 = 100001 AND 貸出中フラグ = 1")))
        ' The padded code 0000001001 reads as the same borrower 1001, who already holds 100001, so
        ' the scan must not return the book and one loan stays open.
        Lend(f, "0000001001", "100001")                                             '借りている本をもう一度読んでも返却しない
        Assert.Equal(1, CInt(OnLoan(100001)))
        f.Dispose()

        ' With 自動返却貸出 off, a book still on loan to someone else is refused instead of being
        ' returned first. The summary range is set to a past school year, so a loan made today
        ' falls outside it.
        MainDb.Exec("UPDATE Ｔ＿基本情報 SET 自動返却貸出 = 0, 集計スタート1 = '2001/04/01', 集計エンド1 = '2002/03/31'")
        f = Open()
        Assert.Equal("へんきゃくしょりができていないため、かしだすことができません。", Lend(f, "1002", "100001"))
        ' Answer is set up before the lend so that the message box it raises is answered and
        ' recorded. Single then requires that exactly one message appeared.
        Answer(DialogResult.OK, m_Msgs)
        Lend(f, "1002", "100002")
        Assert.Equal("基本ソフトの「クラス別月別集計」の範囲を確認してください。", m_Msgs.Single())
        Assert.Equal(0, CInt(OnLoan(100002)))
    End Sub

    <Fact>
    Public Sub LoanLimit_RefusesStudentsWarnsStaffAndCountsPerMediaType()
        For Each no As Integer In New Integer() {100001, 100002, 100003}
            MainDb.Lend(no, 1001, -1, 6)
        Next
        MainDb.Lend(100004, 9001, -1, 13)
        MainDb.Exec("UPDATE Ｔ＿基本情報 SET [最大貸出可能冊数(職員）] = 1")
        Dim f As frm_21_Rental = Open()
        Guest(f, "1001")
        ' 1001 already holds three books, so the next one would be the fourth and the student is
        ' refused.
        Assert.Equal("貸出冊数の制限をこえています。貸し出せません。4冊目", Txt(f, "Mssage"))
        Guest(f, "9001")
        ' Staff user 9001 already has one loan against a staff limit of 1, so the second is only a
        ' warning.
        Assert.Equal("貸出冊数の制限をこえています。2冊目", Txt(f, "Mssage"))
        Book(f, "100006")                                                            '職員は帯出禁止も借りられる
        Assert.Equal(1, CInt(OnLoan(100006)))
        f.Dispose()

        MainDb.Exec("DELETE FROM Ｔ＿貸出 WHERE 登録番号 IN (100002, 100003)")
        MainDb.Exec("UPDATE Ｔ＿媒体種別マスタ SET 冊数生徒 = 1")                     '媒体ごとの制限（Mediumcheck）
        f = Open()
        ' After the deletes, 1001 holds only 100001. With the per-media student limit at 1, 100002
        ' would be the second 図書 and is refused.
        Assert.Equal("図書貸出冊数の制限をこえています。貸し出せません。2冊目", Lend(f, "1001", "100002"))
        Assert.Equal(0, CInt(OnLoan(100002)))
    End Sub

    <Fact>
    Public Sub Overdue_WarnsOrRefusesBySettingIncludingPreviousYear()
        MainDb.Exec("DELETE FROM Ｔ＿メッセージ")
        MainDb.Lend(100004, 1001, -20, -5)
        Dim f As frm_21_Rental = Open()
        Guest(f, "1001")
        ' At the default setting an overdue book only warns, and the loan of 100001 still goes
        ' through.
        Assert.Equal("きげんをオーバーしている本があります。", Txt(f, "Mssage"))
        Book(f, "100001")
        Assert.Equal(1, CInt(OnLoan(100001)))
        f.Dispose()

        MainDb.Exec("UPDATE Ｔ＿基本情報 SET [個人貸出期間フラグ(生徒）] = 3")
        f = Open()
        Guest(f, "1001")
        ' Setting 3 turns the overdue warning into a refusal and clears the guest field.
        Assert.Equal("きげんをオーバーしている本があります。かしだせません。", Txt(f, "Mssage"))
        Assert.Equal("", Txt(f, "txt_GuestCode"))
        f.Dispose()

        MainDb.Exec("UPDATE Ｔ＿基本情報 SET [個人貸出期間フラグ(生徒）] = 2")
        MainDb.Exec("/*Kanendo*/ INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日) VALUES (100003, 1001, 1, @p0, @p1)", D(-400), D(-393))
        f = Open()
        Guest(f, "1001")
        Assert.Equal("さくねんにかりたままの本があります。かしだせません。", Txt(f, "Mssage"))
        Assert.Equal("100003", CStr(Grid(f).Rows(0)("登録番号")))                   '前年度の貸出も履歴に出て、延滞に数える
        ' The overdue count of 2 is the current-year overdue 100004 plus the previous-year 100003
        ' still on loan.
        Assert.Equal("2", Txt(f, "txt_KojinEntai"))
        f.Dispose()

        MainDb.Exec("UPDATE Ｔ＿基本情報 SET 貸出実績表示 = 1")                         '返した本も履歴に出す：前年度に返した本は延滞に数えない
        MainDb.Exec("/*Kanendo*/ INSERT INTO Ｔ＿貸出 (登録番号, 生徒番号, 貸出中フラグ, 貸出年月日, 返却予定日, 返却年月日) VALUES (100002, 1001, 0, @p0, @p1, @p2)", D(-420), D(-413), D(-415))
        f = Open()
        Guest(f, "1001")
        Assert.Equal(1, Grid(f).Select("登録番号 = '100002'").Length)
        ' The returned previous-year row appears in the history, but the overdue count stays 2.
        Assert.Equal("2", Txt(f, "txt_KojinEntai"))
    End Sub

    Private Sub Press(ByVal f As Form, ByVal button As String)
        Ctl(Of Button)(f, button).PerformClick()
        ' Messages are pumped after the click so that handlers which post further work can finish
        ' before the test reads anything.
        Application.DoEvents()
    End Sub

    Private Function Due(ByVal book As Integer) As String
        ' Callers use this only where the book has a single loan row.
        Return CDate(MainDb.Scalar("SELECT 返却予定日 FROM Ｔ＿貸出 WHERE 登録番号 = @p0", book)).ToString("yyyy/MM/dd")
    End Function

    <Fact>
    Public Sub Undo_LastLoanWithItsReservationAndLastReturn()
        MainDb.Lend(100004, 1002, -2, 5)
        MainDb.Exec("INSERT INTO Ｔ＿予約 (ID, 生徒番号, 予約日) VALUES (1, 1001, @p0)", D(-1))
        Dim f As frm_21_Rental = Open()
        Lend(f, "1001", "100001")
        ' Lending 100001 to 1001 fulfils 1001's reservation on title 1, which removes the
        ' reservation row.
        Assert.Equal(0, CInt(MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿予約")))
        Press(f, "btu_Torikesi")
        Assert.Equal("やまだ　たろうさんのかしだしをとりけしました。", Txt(f, "Mssage"))
        Assert.Equal(0, CInt(MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 登録番号 = 100001")))
        ' Undo deletes the loan and restores the reservation with the same ID and user.
        Assert.Equal(1, CInt(MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿予約 WHERE ID = 1 AND 生徒番号 = 1001")))

        ' In return mode the same undo button reopens the last return, so 100004 is flagged on
        ' loan again.
        Press(f, "btu_Henkyaku")
        Book(f, "100004")
        Assert.Equal(0, CInt(OnLoan(100004)))
        Press(f, "btu_Torikesi")
        Assert.Equal(1, CInt(OnLoan(100004)))
    End Sub

    <Fact>
    Public Sub ChangeDueDate_NextLoanTakesChosenDateOrNextOpenDay()
        MainDb.Exec("INSERT INTO Ｔ＿休館日マスタ (休館日) VALUES (@p0)", D(10))
        Dim f As frm_21_Rental = Open()
        Guest(f, "1001")
        Press(f, "btu_Henkou")
        Dim dtp As DateTimePicker = Ctl(Of DateTimePicker)(f, "dtp_HenkouYotei")
        ' The change button reveals the due-date picker, whose value replaces the default period
        ' for the next loan.
        Assert.True(dtp.Visible)
        dtp.Value = Today.AddDays(10)                                               '休館日なので次の開館日
        Book(f, "100001")
        Assert.Equal(D(11), Due(100001))
    End Sub

    <Fact>
    Public Sub ProcessingDate_LoanIsDatedOnChosenDay()
        Dim f As frm_21_Rental = Open()
        ' Button1 brings up the processing-date picker. The loan is then dated on the chosen day,
        ' and its due date is counted from that day rather than from today.
        Click(f, "Button1_Click")
        Application.DoEvents()
        Ctl(Of DateTimePicker)(f, "dtp_Now").Value = Today.AddDays(-1)
        Lend(f, "1001", "100001")
        Assert.Equal(D(-1), CDate(MainDb.Scalar("SELECT 貸出年月日 FROM Ｔ＿貸出 WHERE 登録番号 = 100001")).ToString("yyyy/MM/dd"))
        Assert.Equal(D(6), Due(100001))
        Press(f, "btu_Torikesi")                                                    '処理日の貸出・返却を取り消す
        Assert.Equal(0, CInt(MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出")))
        ' After lending again and then returning on the processing date, undo must restore the
        ' loan.
        Lend(f, "1001", "100001")
        Press(f, "btu_Henkyaku")
        Book(f, "100001")
        Press(f, "btu_Torikesi")
        Assert.Equal(1, CInt(OnLoan(100001)))
    End Sub

    <Fact>
    Public Sub HistoryGrid_ExtendsOneLoanAndCancelsAnother()
        ' These number ranges let the single field tell the borrower 1001 apart from books
        ' numbered 1000xx.
        MainDb.Exec("UPDATE Ｔ＿基本情報 SET 生徒スタート番号 = 1000, 生徒エンド番号 = 9999, 蔵書スタート番号 = 100000, 蔵書エンド番号 = 199999")
        MainDb.Lend(100001, 1001, -3, 4)
        MainDb.Lend(100004, 1001, -1, 6)
        Dim f As frm_21_Rental = Open(oneBox:=True)                                '延長・取消の欄は一括入力のときだけ
        Scan(f, "txt_AllCode", "1001")
        Dim g As DataGrid = Ctl(Of DataGrid)(f, "dgHistory")
        ' The row index is found by registration number because the test does not fix the grid's
        ' display order.
        Dim row As Func(Of Integer, Integer) = Function(no) Grid(f).Rows.IndexOf(Grid(f).Select("登録番号 = '" & no & "'")(0))
        ' Clicking column 7 on 100001's row extends its due date. Clicking column 8 on 100004's
        ' row cancels that loan and drops it from the grid, leaving one row.
        g.CurrentCell = New DataGridCell(row(100001), 7)
        Click(f, "dgHistory_Click")
        Assert.Equal(D(11), Due(100001))
        Assert.Equal("やまだ　たろうさんのへんきゃく日をのばしました。", Txt(f, "Mssage"))
        g.CurrentCell = New DataGridCell(row(100004), 8)
        Click(f, "dgHistory_Click")
        Assert.Equal(0, CInt(MainDb.Scalar("SELECT COUNT(*) FROM Ｔ＿貸出 WHERE 登録番号 = 100004")))
        Assert.Equal(1, Grid(f).Rows.Count)
    End Sub

    <Fact>
    Public Sub Reserve_F3OpensReservationDialogAndComesBack()
        Dim f As frm_21_Rental = Open()
        Dim label As String = Nothing
        OnNext(Function(d) TypeOf d Is frm_Etc_Yoyaku,
               Sub(d)
                   label = Ctl(Of Label)(d, "lbl_BookCode").Text
                   d.Close()
               End Sub)
        ' After the reservation dialog closes, the rental form must still be in lend mode with its
        ' default message.
        Press(f, "btu_Yoyaku")
        Assert.Equal("資料番号", label)
        Assert.Equal("本をかりる", Txt(f, "lbl_Proc"))
        Assert.Equal("としょかんだより", Txt(f, "Mssage"))
    End Sub

    <Fact>
    Public Sub FindBorrowerByName_FillsStudentAndLends()
        Dim f As frm_21_Rental = Open()
        OnNext(Function(d) TypeOf d Is frm_Etc_UserSearch,
               Sub(d)
                   Ctl(Of TextBox)(d, "txt_Name").Text = "佐藤"
                   Click(d, "but_Search_Click")
                   Click(d, "but_OK_Click")
               End Sub)
        ' The user search dialog picks 佐藤, which fills borrower 1002. The next book scan then
        ' lends to that user.
        Click(f, "btn_Search_Click")
        Application.DoEvents()
        Assert.Equal("さとう　はなこ", Txt(f, "txt_Simei"))
        Book(f, "100001")
        Assert.Equal(1002, CInt(MainDb.Scalar("SELECT 生徒番号 FROM Ｔ＿貸出 WHERE 登録番号 = 100001 AND 貸出中フラグ = 1")))
    End Sub

    <Fact>
    Public Sub Clear_ByF7AndByTimer_CloseByF10()
        MainDb.Lend(100004, 1001, -1, 6)
        Dim f As frm_21_Rental = Open()
        Guest(f, "1001")
        Assert.Equal(1, Grid(f).Rows.Count)
        Press(f, "btu_Clear")
        Assert.Equal("", Txt(f, "txt_Simei"))
        Assert.Equal(0, Grid(f).Rows.Count)
        f.Dispose()

        ' A clear time of 200 makes the form clear itself later. The loop pumps messages for up to
        ' two seconds so that the timer tick can run.
        MainDb.Exec("UPDATE Ｔ＿基本情報 SET 貸出返却画面クリア時間 = 200")
        f = Open()
        Guest(f, "1001")
        Assert.Equal("やまだ　たろう", Txt(f, "txt_Simei"))
        Dim till As Date = Now.AddSeconds(2)
        Do While Now < till AndAlso Txt(f, "txt_Simei") <> ""
            Application.DoEvents()
        Loop
        Assert.Equal("", Txt(f, "txt_Simei"))
        Press(f, "btu_Close")
        ' The close button disposes the form rather than hiding it.
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub FunctionBarcodes_SwitchModeAndClose()
        Dim f As frm_21_Rental = Open()
        ' Function barcodes work in either field: F000000002 switches to return, F000000001
        ' switches to lend and F000000010 closes the form.
        Guest(f, "F000000002")
        Assert.Equal("本をかえす", Txt(f, "lbl_Proc"))
        Book(f, "F000000001")
        Assert.Equal("本をかりる", Txt(f, "lbl_Proc"))
        Guest(f, "F000000010")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub ClassDialog_ScanF000000002SwitchesToReturn()
        MainDb.Lend(100001, 1001, -1, 6)
        Dim f As frm_21_Rental = Open()
        OnNext(Function(d) TypeOf d Is frm_ClassRental,
               Sub(d)
                   ' Characters are fed one at a time, as a reader would type them, ending with a
                   ' carriage return.
                   For Each c As Char In "F000000002" & vbCr
                       Raise(d, "frm_ClassRental_KeyPress", d, New KeyPressEventArgs(c))
                   Next
               End Sub)
        Press(f, "btu_Class")
        Assert.Equal("本をかえす", Txt(f, "lbl_Proc"))
        Book(f, "100001")
        Assert.Equal(0, CInt(OnLoan(100001)))
        '打ちまちがい(1 と Enter)の後でも、読み取った F000000001 が効く
        OnNext(Function(d) TypeOf d Is frm_ClassRental,
               Sub(d)
                   For Each c As Char In "1" & vbCr & "F000000001" & vbCr
                       Raise(d, "frm_ClassRental_KeyPress", d, New KeyPressEventArgs(c))
                   Next
                   ' The dialog is closed here only if it did not close itself, so the test holds
                   ' either way.
                   If d.Visible Then d.Close()
               End Sub)
        Press(f, "btu_Class")
        Assert.Equal("本をかりる", Txt(f, "lbl_Proc"))
    End Sub

End Class
