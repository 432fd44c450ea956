Imports System.IO
Imports AdvanceSoftware.VBReport7
Imports main

''' <summary>
''' 006 の実績照会：本の貸出実績（frm_22_Rireki）、個人の読書実績（frm_25_Kojinn）、
''' 世界旅行（frm_05_Map）とその認定証（frm_05_Map_Print1）。設定は Mode 0（ひらがな）、Flg_Print 1。
''' </summary>
Public Class RecordTests
    Inherits MainTest

    Public Sub New()
        ' Set after the base reset for each test; CleanUp puts SpJrConfig.xml back.
        SetConfig("Mode", "0") : SetConfig("Flg_Print", "1") : SetConfig("Flg_BookName", "0") : SetConfig("Flg_SeitoName", "0")
    End Sub

    ''' <summary>番号の欄に text を入れて Enter を押す（KeyPress ハンドラーを呼ぶ）</summary>
    Private Sub Enter(ByVal frm As Form, ByVal box As String, ByVal handler As String, ByVal text As String)
        Ctl(Of TextBox)(frm, box).Text = text
        ' Character 13 is the Enter key, which the KeyPress handler takes as the end of input.
        Raise(frm, handler, Nothing, New KeyPressEventArgs(ChrW(13)))
    End Sub

    Private Function Rows(ByVal frm As Form, ByVal name As String) As DataRow()
        ' Here the grids are bound straight to a DataTable, unlike Form1's DataSet.
        Return CType(Ctl(Of DataGrid)(frm, name).DataSource, DataTable).Rows.Cast(Of DataRow)().ToArray()
    End Function

    Private Function Grid(ByVal frm As Form, ByVal name As String, ByVal column As String) As String()
        Return Rows(frm, name).Select(Function(r) CStr(r(column))).ToArray()
    End Function

    <Fact>
    Public Sub BookRecordListsLoansOfPeriodByStateAndCount()
        ' For 100001: 1002 borrowed and returned within the period, 1101 has it now and it is not
        ' yet due, and 1001 is overdue. The 1002 loan 120 days ago falls before the period start
        ' set below.
        MainDb.Lend(100001, 1002, -60, -46, -50)
        MainDb.Lend(100001, 1101, -10, 4)
        MainDb.Lend(100001, 1001, -30, -16)
        MainDb.Lend(100001, 1002, -120, -106, -110)
        MainDb.Lend(100004, 1001, -5, 9)
        Dim f As New frm_22_Rireki(Nothing)
        f.Show()
        Application.DoEvents()
        ' The period starts 90 days ago, which leaves out the loan from 120 days ago.
        Ctl(Of MaskedTextBox)(f, "txt_Date1").Text = MainDb.D(-90)
        Enter(f, "txt_TourokuNo", "TextBox4_KeyPress", "100004")
        ' 100004 is out and not yet due, shown as △.
        Assert.Equal({"△"}, Grid(f, "DG_Rireki", "状況"))
        Enter(f, "txt_TourokuNo", "TextBox4_KeyPress", "100001")

        Assert.Equal("はらぺこねこの一週間", Ctl(Of TextBox)(f, "txt_Syomei").Text)
        ' Rows are grouped by state, overdue ×, out △, returned ○, not by loan date.
        Assert.Equal({"×", "△", "○"}, Grid(f, "DG_Rireki", "状況"))
        ' In Mode 0 the half-width katakana readings are shown in hiragana with a full-width
        ' space.
        Assert.Equal({"やまだ　たろう", "たなか　じろう", "さとう　はなこ"}, Grid(f, "DG_Rireki", "生徒氏名"))
        Dim r() As DataRow = Rows(f, "DG_Rireki")
        ' r(0) is 1001's overdue loan with no return day, and r(2) is 1002's returned loan.
        Assert.Equal({MainDb.D(-30), MainDb.D(-16), MainDb.D(-60), MainDb.D(-50)}, {r(0)("貸出年月日"), r(0)("返却予定日"), r(2)("貸出年月日"), r(2)("返却年月日")}.Select(Function(d) CDate(d).ToString("yyyy/MM/dd")))
        Assert.Equal("このほんをかりた人は、3人です。", f.Controls.Find("LBL", True)(0).Text)

        Answer(DialogResult.OK, m_Msgs)
        ' An unknown number and a non-numeric number give the same message.
        Enter(f, "txt_TourokuNo", "TextBox4_KeyPress", "999999")
        Answer(DialogResult.OK, m_Msgs)
        Enter(f, "txt_TourokuNo", "TextBox4_KeyPress", "AB")
        ' Month 13 makes the period invalid, which is checked when the end-date box is validated.
        Ctl(Of MaskedTextBox)(f, "txt_Date1").Text = "2026/13/40"
        Answer(DialogResult.OK, m_Msgs)
        Click(f, "txt_Date2_Validated")
        Assert.Equal({"にゅうりょくされたばんごうが、まちがっています。", "にゅうりょくされたばんごうが、まちがっています。", "きかんのせっていが、まちがっています。"}, m_Msgs)

        ' Button6 clears the title, the grid and the count label.
        Click(f, "Button6_Click")
        Assert.Equal("", Ctl(Of TextBox)(f, "txt_Syomei").Text)
        Assert.Empty(Grid(f, "DG_Rireki", "状況"))
        Assert.False(f.Controls.Find("LBL", True)(0).Visible)
        Click(f, "Button7_Click")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub ReadingRecordListsStudentsLoansAndHidesTitlesWhenFlagSet()
        ' 1001 has 100001 overdue and 100004 returned, and 1002 has one loan, which is checked
        ' first.
        MainDb.Lend(100001, 1001, -30, -16)
        MainDb.Lend(100004, 1001, -20, -6, -8)
        MainDb.Lend(100002, 1002, -20, -6)
        Dim f As New frm_25_Kojinn
        f.Show()
        Application.DoEvents()
        Enter(f, "txt_SeitoNo", "txt_SeitoNo_KeyPress", "1002")
        Assert.Equal({"はらぺこねこの一週間"}, Grid(f, "DG_KojinnRireki", "書名"))
        Enter(f, "txt_SeitoNo", "txt_SeitoNo_KeyPress", "1001")
        Assert.Equal("やまだ　たろう", f.Controls.Find("lbl_Furigana", True)(0).Text)
        Assert.Equal({"はらぺこねこの一週間", "星のふしぎ図鑑"}, Grid(f, "DG_KojinnRireki", "書名"))
        ' The order is again by state: the overdue title first, then the returned one.
        Assert.Equal({"×", "○"}, Grid(f, "DG_KojinnRireki", "状況"))
        Assert.Equal("あなたがかりた本は、2さつです。", f.Controls.Find("LBL", True)(0).Text)
        Click(f, "txt_SeitoNo_Validated")
        ' Moving the start to 25 days ago leaves only the loan from 20 days ago.
        Ctl(Of MaskedTextBox)(f, "txt_Date1").Text = MainDb.D(-25)
        Click(f, "txt_Date2_Validated")
        Assert.Equal({"星のふしぎ図鑑"}, Grid(f, "DG_KojinnRireki", "書名"))

        Answer(DialogResult.OK, m_Msgs)
        Enter(f, "txt_SeitoNo", "txt_SeitoNo_KeyPress", "5555")
        Answer(DialogResult.OK, m_Msgs)
        ' Letters in the student number give a different message from an unknown number.
        Enter(f, "txt_SeitoNo", "txt_SeitoNo_KeyPress", "12A")
        Assert.Equal({"にゅうりょくされたばんごうが、まちがっています。", "入力方式が違います"}, m_Msgs)
        ' The print button leaves the grid empty afterwards.
        Click(f, "btu_Printing_Click")
        Assert.Empty(Grid(f, "DG_KojinnRireki", "書名"))
        Click(f, "Button7_Click")
        Assert.True(f.IsDisposed)

        ' With Flg_BookName set, every title is replaced by asterisks.
        SetConfig("Flg_BookName", "1")
        f = New frm_25_Kojinn
        f.Show()
        Application.DoEvents()
        Enter(f, "txt_SeitoNo", "txt_SeitoNo_KeyPress", "1001")
        Assert.Equal({"**************************", "**************************"}, Grid(f, "DG_KojinnRireki", "書名"))
    End Sub

    ''' <summary>1 地点 perPoint 冊（区間冊数）にして、生徒 student に今年度の貸出を count 冊入れ、世界旅行の画面でその番号を調べる</summary>
    Private Function Trip(ByVal student As Integer, ByVal count As Integer, Optional ByVal perPoint As Integer = 1) As frm_05_Map
        ' 区間冊数 is the number of books per point on the trip; Reset set it to 10.
        MainDb.Exec("UPDATE Ｔ＿基本情報 SET 区間冊数 = @p0", perPoint)
        For i As Integer = 1 To count
            ' Each loan is lent today, due in 14 days and returned today, so all of them fall in
            ' this school year.
            MainDb.Lend(100001, student, 0, 14, 0)
        Next
        Dim f As New frm_05_Map
        f.Show()
        Application.DoEvents()
        Ctl(Of TextBox)(f, "txt_No").Text = CStr(student)
        ' The lookup runs when the number box is validated.
        Click(f, "txt_No_Validated")
        Return f
    End Function

    <Fact>
    Public Sub WorldTripDrawsProgressAndShowsGoalAfterFullLap()
        ' A loan from 400 days ago is outside this school year, so the count shows only the 25
        ' loans added by Trip.
        MainDb.Lend(100001, 1002, -400, -386, -390)
        Dim f As frm_05_Map = Trip(1002, 25, 10)
        Assert.Equal({"25", "1", "2"}, {Ctl(Of Label)(f, "txt_Count").Text, Ctl(Of Label)(f, "txt_WorldCount").Text, Ctl(Of Control)(f, "txt_WorkPoint").Text})
        ' With 10 books per point, PB_1 stays hidden; the print button shows because Flg_Print is
        ' 1.
        Assert.False(Ctl(Of PictureBox)(f, "PB_1").Visible)
        Assert.True(Ctl(Of Button)(f, "Button5").Visible)
        f.Dispose()

        SetConfig("Flg_Print", "0")                                                 '印刷しない設定では印刷ボタンを出さない
        ' Flg_Print is now 0, and each of the 23 loans counts as a point.
        f = Trip(1001, 23)
        Assert.Equal("やまだ　たろう", Ctl(Of Label)(f, "lbl_NameKana").Text)
        Assert.Equal({"23", "2", "3"}, {Ctl(Of Label)(f, "txt_Count").Text, Ctl(Of Label)(f, "txt_WorldCount").Text, Ctl(Of Control)(f, "txt_WorkPoint").Text})
        Assert.True(Ctl(Of PictureBox)(f, "PB_1").Visible AndAlso Ctl(Of PictureBox)(f, "PB_1").Image IsNot Nothing)
        Assert.False(Ctl(Of Button)(f, "Button5").Visible)
        Click(f, "Btn_Exit_Click")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub PrintShowsCertificateOfFinishedLapInViewer()
        Dim f As frm_05_Map = Trip(1001, 20)
        Dim xml As String = Path.Combine(Application.StartupPath, "Database", "Map_Print.xml")
        ' The XML file is deleted first, so its presence afterwards shows the print step wrote it.
        File.Delete(xml)
        Dim doc As Document = Nothing
        Dim dialog As Form = Nothing
        ' The certificate form is matched by Name because its type is not referenced here.
        OnNext(Function(d) d.Name = "frm_05_Map_Print1",
               Sub(d)
                   dialog = d
                   doc = Ctl(Of ViewerControl)(d, "ViewerControl1").Document
                   d.DialogResult = DialogResult.OK
               End Sub)
        Click(f, "Button5_Click")
        ' The dialog was closed by setting DialogResult but not disposed, so it is disposed here.
        dialog.Dispose()

        Assert.True(File.Exists(xml))
        Assert.Equal("せかいぼうけんりょこう", dialog.Text)
        Dim page As DocumentPage = doc.Pages.Single()
        Assert.Equal("世界旅行20", page.SheetName)
        Assert.EndsWith("map20.jpg", page.Images.Single().FileName)
        Dim t As Date = Date.Today
        ' The Reiwa era year is the calendar year minus 2018.
        Assert.Equal("令和" & (t.Year - 2018) & "年" & t.Month & "月" & t.Day & "日", page.GetValue("**日付"))
        ' Each value is read from the page's **-named fields in the order of the keys.
        Assert.Equal({"ゴール、おめでとう！！！！", "3", "1", "やまだ　たろう", "20", "2"},
                     {"**おめでとう", "**学年", "**クラス", "**生徒氏名1", "**冊数", "**周目"}.Select(Function(k) CStr(page.GetValue(k))).ToArray())
    End Sub

End Class
