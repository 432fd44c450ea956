Imports MainMenu = main.frm_01_Main

''' <summary>
''' 006 メイン画面（frm_01_Main）：起動時の表示、メニューの各ボタン、設定による使用不可、機能バーコード。
''' 画面は Instance（プログラムの起動と同じ）で作る。SpJrConfig.xml を書き換えるので、各テストの後で元に戻す。
''' </summary>
Public Class MainMenuTests
    Inherits MainTest

    Private Function OpenMenu() As MainMenu
        ' The form comes from Instance, as at program start, and CleanUp disposes it after each
        ' test like any other open form.
        Dim frm As MainMenu = MainMenu.Instance
        frm.Show()
        Return frm
    End Function

    ''' <summary>Application.Exit を閉じる前で止め（テストのプロセスは終わらせない）、求められた理由を返す</summary>
    Private Function StopExit(ByVal frm As Form) As List(Of CloseReason)
        Dim reasons As New List(Of CloseReason)
        ' The close is recorded and then cancelled, so Application.Exit leaves the form and the
        ' test process running.
        AddHandler frm.FormClosing, Sub(s, e)
                                        reasons.Add(e.CloseReason)
                                        e.Cancel = True
                                    End Sub
        Return reasons
    End Function

    Private Function OpenScreens() As List(Of String)
        ' Forms are identified by type name, which is how the InlineData rows name the screens.
        Return Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name).ToList()
    End Function

    <Fact>
    Public Sub StartShowsSchoolTodayAndLibraryNotice()
        ' Two notices are added to the base row; the expected label joins the two rows with ID 2,
        ' in the order they were inserted.
        Exec("INSERT INTO Ｔ＿メッセージ (ID, 生徒番号, メッセージ) VALUES (2, 5, 'をおたのしみに'), (1, 1001, '山田さんへ')")
        Dim frm As MainMenu = OpenMenu()

        Assert.Equal("テスト小学校", Ctl(Of Label)(frm, "lbl_00").Text)
        ' The weekday label is compared with the Japanese one-character day name.
        Assert.Equal({Today.Month.ToString(), Today.Day.ToString(), Today.ToString("ddd", New Globalization.CultureInfo("ja-JP"))},
                     {Ctl(Of Label)(frm, "lbl_02").Text, Ctl(Of Label)(frm, "lbl_04").Text, Ctl(Of Label)(frm, "lbl_07").Text})
        Assert.Equal("としょかんだよりをおたのしみに", Ctl(Of Label)(frm, "lbl_23").Text)
    End Sub

    ''' <summary>Ｔ＿基本情報 が読めない（接続先にサーバーが無い）と知らせて終わる</summary>
    <Fact>
    Public Sub StartWhenBaseInfoCannotBeReadAsksForSettingsAndEnds()
        Dim settings As Object = GetType(MainMenu).Assembly.GetType("main.My.MySettings").GetProperty("Default").GetValue(Nothing)
        ' Port 1 with a one-second timeout makes reading the base info fail quickly instead of
        ' waiting for a server.
        settings("ServerConnection") = "Data Source=127.0.0.1,1;Connect Timeout=1;Initial Catalog=Library;User ID=test;Password=test"
        Dim frm As MainMenu = MainMenu.Instance
        ' The cancel handler is attached before Show because the failure and the exit happen while
        ' the form is showing.
        Dim reasons As List(Of CloseReason) = StopExit(frm)
        Answer(DialogResult.OK, m_Msgs)
        frm.Show()
        ' The settings are process-wide, so the test server is restored at once, before the
        ' assertions.
        MainDb.UseTestServer()

        Assert.Equal({"環境設定を行ってください。"}, m_Msgs)
        Assert.Equal(CloseReason.ApplicationExitCall, reasons.Single())
    End Sub

    <Theory>
    <InlineData("0", "MenuButton1_Click", "frm_21_Rental")>
    <InlineData("0", "MenuButton2_Click", "Form1")>
    <InlineData("1", "MenuButton2_Click", "frm_14_Search")>
    <InlineData("0", "MenuButton3_Click", "frm_25_Kojinn")>
    <InlineData("0", "MenuButton4_Click", "frm_22_Rireki")>
    <InlineData("0", "MenuButton5_Click", "frm_05_Map")>
    Public Sub MenuButtonOpensItsScreen(ByVal mode As String, ByVal handler As String, ByVal screen As String)
        ' Mode "1" makes the second menu button open frm_14_Search instead of Form1.
        SetConfig("Mode", mode)
        ' Click calls the private handler directly, so it does not depend on the button being
        ' enabled or visible.
        Click(OpenMenu(), handler)

        Assert.Contains(screen, OpenScreens())
    End Sub

    <Fact>
    Public Sub QuitEndsTheProgram()
        Dim frm As MainMenu = OpenMenu()
        Dim reasons As List(Of CloseReason) = StopExit(frm)
        Click(frm, "MenuButton6_Click")

        Assert.Equal(CloseReason.ApplicationExitCall, reasons.Single())
    End Sub

    ''' <summary>RentReturn・Flg_Jisseki・Flg_Jisseki2 は 0 でも無くても使用不可、Flg_Wor は "0" のときだけ使用不可</summary>
    <Theory>
    <InlineData("0", False)>
    <InlineData(Nothing, True)>
    Public Sub SettingsFlagsSwitchTheirButtonsOff(ByVal flag As String, ByVal worldTripOn As Boolean)
        For Each name As String In {"RentReturn", "Flg_Jisseki", "Flg_Jisseki2", "Flg_Wor"}
            ' With Nothing, SetConfig removes each element, so the row with Nothing checks that a
            ' missing element behaves like "0" for the first three flags.
            SetConfig(name, flag)
        Next
        Dim frm As MainMenu = OpenMenu()

        ' Buttons 2 and 6 stay enabled in both rows, and button 5 follows Flg_Wor.
        Assert.Equal({False, True, False, False, worldTripOn, True},
                     Enumerable.Range(1, 6).Select(Function(i) Ctl(Of Button)(frm, "MenuButton" & i).Enabled))
    End Sub

    ''' <summary>txt_no はデザイナで Visible = False のためフォーカスを受けない。読み取り後の処理（Validated）を直接呼ぶ</summary>
    <Fact>
    Public Sub FunctionBarcodesOpenBorrowOrReturnMode()
        Dim frm As MainMenu = OpenMenu()
        Dim box As TextBox = Ctl(Of TextBox)(frm, "txt_no")
        ' Three codes open only two rental screens, and the box is emptied after each code whether
        ' or not a screen opened.
        For Each code As String In {"F000000001", "000000002", "F000000003"}
            box.Text = code
            Click(frm, "txt_no_Validated1")
            Assert.Equal("", box.Text)
        Next

        ' The rental screens' frm field tells which mode each one opened in.
        Assert.Equal({"kasidasi", "henkyaku"}, Application.OpenForms.OfType(Of Global.main.frm_21_Rental)().Select(Function(r) r.frm))
    End Sub

End Class
