' Shows a student's borrowing progress for the current April-to-March school year as a route drawn
' on a map image. A number typed into txt_No is normalised while typing, then checked when focus
' leaves the box. The check covers full-width to half-width conversion, optional guest-number
' substitution and trimming under the CD flags. The number is then used to look up the student's
' grade, class and names and to count that year's loans. Set_Map turns the count into route points
' and laps, using the section size from the basic-info table and vertices loaded from
' ImagePoint.xml, and starts a blinking celebration with a sound after a full lap. The constructor
' reads mode, print flag and pen colour from SpJrConfig.xml before Load sets the labels, and the
' print button writes Map_Print.xml before opening a print form.
Imports System.Data.SqlClient
Imports System.Text
''' <summary>
''' Fields below are shared between the lookup, drawing and print handlers, so each lookup
''' overwrites the values left by the previous student.
''' </summary>
Public Class frm_05_Map
    ' ********************************************************************************
    '　機能：生徒情報の入力チェックを行う
    '　戻値：
    '　備考：
    '・入力値チェック
    ' ********************************************************************************
    Private CD_FLG As Boolean
    ''' <summary>
    ''' CD_FLG and CD_FLG2 are copied from MC.Ctr during Load; in txt_No_Validated the first keeps
    ''' only the first 10 characters of the number and the second drops its last character.
    ''' </summary>
    Private CD_FLG2 As Boolean

    ''' <summary>
    ''' School_Mode 0 selects hiragana-only wording for labels and messages, and any other value
    ''' selects kanji wording; it is filled from the Mode element of the config file.
    ''' </summary>
    Dim School_Mode As Integer
    Dim Strubg As String
    ''' <summary>
    ''' P_Flg must equal 1 for the print button to appear after a route is drawn.
    ''' </summary>
    Dim P_Flg As Integer
    ''' <summary>
    ''' Config file path used by ReadXml and again by CreateNo; when the file is absent both skip
    ''' reading, leaving mode, print flag and pen colour at 0.
    ''' </summary>
    Dim School As String = Application.StartupPath & "\SpJrConfig.xml"
    ''' <summary>
    ''' Eleven message slots, of which Local_Msg_Set gives text to indexes 0 to 2.
    ''' </summary>
    Dim LOCAL_MSG(10) As String
    ''' <summary>
    ''' Pen_color picks the colour in Set_Map's Select Case; values 0 through 7 each create a pen.
    ''' </summary>
    Dim Pen_color As Integer
    Private SvrConnection As String             'サーバー接続文字列
    Private JrConnection As String
    ''' <summary>
    ''' Loan count for the current school year, written by GetReatalCount and read by Set_Map.
    ''' </summary>
    Dim Rental_Count As Long
    ''' <summary>
    ''' Route points reached within the current lap; Set_Map derives it and Button5_Click writes it
    ''' to the print file.
    ''' </summary>
    Dim WK_Point As Double
    ''' <summary>
    ''' Books per route point; stays 5 unless CreateNo reads the section-size column, and a NULL
    ''' column sets it to 0, which makes Set_Map skip its division.
    ''' </summary>
    Dim Selection_Count As Double = 5
    ''' <summary>
    ''' Number of completed 20-point laps; Set_Map shows it plus one as the current lap.
    ''' </summary>
    Dim WK_Kaisu As Double
    ''' <summary>
    ''' Coordinates are Long here and are narrowed with CInt when passed to DrawLine.
    ''' </summary>
    Public Structure tagPOINT
        Dim X As Long
        Dim Y As Long
    End Structure

    ''' <summary>
    ''' 21 route vertices with row 0 holding X and row 1 holding Y for indexes 0 to 20; row 2 is not
    ''' filled by the loaders. Segment n joins vertex n to vertex n+1, so 20 segments make one lap.
    ''' </summary>
    Dim LOCAL_POINT(2, 20) As Long
    Dim CONTOROL_POINT(2, 20) As Long

    ' ********************************************************************************
    '　機能：ベジェ曲線用の変数を定義
    '　戻値：
    '　備考：
    ' ********************************************************************************
    'POINTS配列
    '(0,x) = スタートポイント(X座標)
    '(0,y) = スタートポイント(Y座標)
    '(1,x) = コントロールポイント１(X座標)
    '(1,y) = コントロールポイント１(Y座標)
    '(2,x) = コントロールポイント２(X座標)
    '(2,y) = コントロールポイント２(Y座標)
    '(3,x) = エンドポイント(X座標)
    '(3,y) = エンドポイント(Y座標)


    'クース文字数
    Dim Cute_Len As Integer

    ''' <summary>
    ''' Connected to the server in the constructor and used by txt_No_Validated to swap a guest
    ''' number for a stored number.
    ''' </summary>
    Private m_ClsSerchCute As ClsSerchCute = Nothing
    Private m_bOthersBookNo1 As Boolean = False
    Private m_bOthersGuestNo1 As Boolean = False
    Private lngPenStyle As Long = 0
    Private lngPenWidth As Long = 4
    ''' <summary>
    ''' lngPenColor supplies the colour for the two Bezier test buttons.
    ''' </summary>
    Private lngPenColor As System.Drawing.Color = Color.Red

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        m_ClsSerchCute = New ClsSerchCute()
        ' The config is read first so School_Mode, P_Flg and Pen_color are set before Load builds
        ' the labels and before any drawing.
        ReadXml()
        m_ClsSerchCute.Conn(MC.Str.GetServerConnection)

        ' A positive count of other-guest records turns on guest-number substitution in
        ' txt_No_Validated.
        If m_ClsSerchCute.GetRecCount_OthersGestsNo > 0 Then
            m_bOthersGuestNo1 = True
        End If
        ' MaxLength is widened to 20 only when m_bOthersBookNo1 is set.
        If m_bOthersBookNo1 Then
            txt_No.MaxLength = 20
        End If

        ' Loads Selection_Count; any error text it returns is discarded here.
        CreateNo()

    End Sub


    Private Sub frm_05_Map_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' KeyPreview lets the form's KeyDown handler see Enter before the focused text box does.
        KeyPreview = True
        WindowState = FormWindowState.Normal

        '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        '　PC：画面表示処理
        '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        CreateNo()
        ' 言語切り替えで使用するメッセージを設定するメソッドを呼出す
        Local_Msg_Set()
        ' Image.FromStream keeps the file stream open for the image's lifetime, which GDI+ needs
        ' to read the bitmap later.
        PB_Map.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Bitmap\map_1024.bmp"))
        ' Vertices must be loaded before the first lookup reaches Set_Map.
        GetPointData()
        txt_No.Focus()

        ' These flags are read on every Load, after CreateNo and the label setup.
        CD_FLG = MC.Ctr.GetCD_FLG
        CD_FLG2 = MC.Ctr.GetCute_CD_FLG
    End Sub

    Private Sub frm_05_Map_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter moves focus to the next control; leaving txt_No this way raises its Validating
            ' and Validated events, which perform the lookup.
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)

            ' Marking the key handled stops the Enter from also reaching the focused control.
            e.Handled = True
        End If
    End Sub

    ' ********************************************************************************
    '　機能：終了ボタンクリック処理
    '　戻値：
    '　備考：
    ' ********************************************************************************
    Private Sub Btn_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Exit.Click
        ' Resetting first stops the celebration timer and reloads a blank map before the form
        ' closes.
        Btn_Clear_Click(sender, e)
        Me.Close()
    End Sub

    ' ********************************************************************************
    '　機能：クリアボタンクリック処理
    '　戻値：
    '　備考： 
    ' ********************************************************************************
    Private Sub Btn_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Clear.Click
        '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        '　PC：画面表示処理
        '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
        txt_No.Text = ""
        lbl_Gakunen.Text = ""
        lbl_Class.Text = ""
        lbl_ClassNo.Text = ""
        lbl_Name.Text = ""
        lbl_NameKana.Text = ""
        txt_Count.Text = ""
        txt_WorldCount.Text = ""
        Button5.Visible = False
        ' The timer is stopped before the pictures are hidden so a pending tick cannot make them
        ' visible again.
        Timer1.Enabled = False
        PB_1.Visible = False
        PB_2.Visible = False
        PB_3.Visible = False
        PB_4.Visible = False
        PB_5.Visible = False
        txt_No.Focus()

        ' PictureBoxコントロールの表示内容をクリア
        If PB_Map.Image IsNot Nothing Then
            ' Disposing releases the old bitmap before the same file is loaded again.
            ' Assigning a fresh image repaints the box and wipes the lines drawn on screen.
            PB_Map.Image.Dispose()
            PB_Map.Image = Nothing
        End If

        'クリアボタン押下時 再度ロードしないと 点が残るようです
        PB_Map.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Bitmap\map_1024.bmp"))
    End Sub

    ' ********************************************************************************
    '　機能：キー入力時の動作を定義
    '　戻値：
    '　備考：
    ' ********************************************************************************
    Private Sub txt_No_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_No.KeyPress
        ' 入力可能な文字を制限
        If ((e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack) And _
           (Char.ToUpper(e.KeyChar) < "A"c Or Char.ToUpper(e.KeyChar) > "Z"c) Then

            ' 入力された文字は、'0' ～ '9' でも BackSpace でも、A - Zでもない場合、イベントをキャンセルする
            e.Handled = True
        End If
        ' Text here is the box's content before the pressed key is inserted. Any full-width
        ' character already present is narrowed, and the caret is placed after the narrowed form
        ' of the text that preceded it. Example: three full-width digits with the caret after the
        ' second give CaretPos 2.
        If IsHalf(txt_No.Text) = False Then
            Dim CaretPos As Integer = StrConv(txt_No.Text.Substring(0, txt_No.SelectionStart), VbStrConv.Narrow).Length
            txt_No.Text = StrConv(txt_No.Text, VbStrConv.Narrow)
            txt_No.SelectionStart = CaretPos
        End If

        Dim Sjis_Enc As Encoding = Encoding.GetEncoding("Shift_Jis")

        ' Because the key is not yet in Text, this clears the previous result when the box holds
        ' exactly one character as the next key arrives; Map_clea leaves the typed text in place.
        If Len(txt_No.Text) = 1 Then
            Call Map_clea()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the string is non-empty and every character encodes to a single
    ''' Shift_JIS byte, so half-width katakana count as half-width and an empty string gives False.
    ''' </summary>
    Private Function IsHalf(ByVal Value As String) As Boolean
        Dim Sjis_Enc As Encoding = Encoding.GetEncoding("Shift_Jis")

        If Len(Value) = 0 Then
            Return False
        End If
        Dim i As Long
        ' Mid is 1-based, so i runs from 1 to the length.
        For i = 1 To Len(Value)
            '一文字ずつ取り出す
            If Sjis_Enc.GetByteCount(Mid(Value, i, 1)) = 2 Then
                'バイト数が２なら全角が含まれているので、Falseを返す
                Return False
            End If
        Next
        Return True
    End Function

    Private Sub txt_No_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txt_No.Validating

    End Sub

    ' ********************************************************************************
    '　機能：貸出冊数を取得
    '　戻値：
    '　備考：引数->生徒番号
    ' ********************************************************************************
    Private Sub GetReatalCount(ByVal IN_NO As String)
        Dim sqlConnection1 As New SqlConnection()
        Dim sqlCommand1 As New SqlCommand()
        Dim sqlReference1 As SqlDataReader
        Dim strSQL As String
        Dim WHERE_SQL As String = ""
        ' 検索する年を求める(４〜３月）  VB2010
        Dim strdaty1 As String
        Dim strdaty2 As String

        Dim month_WK As Integer = DateAndTime.Month(Date.Now)   'VB2010

        ' A school year starts on April 1. In January to March of year Y the range is Y-1/04/01 to
        ' Y/03/31, and from April to December of year Y it is Y/04/01 to Y+1/03/31.
        Select Case month_WK
            Case 1, 2, 3
                strdaty1 = "'" + CStr(DateAndTime.Year(DateAdd(DateInterval.Year, -1, Date.Now))) + "/04/01'" 'VB2010
                strdaty2 = "'" + CStr(DateAndTime.Year(Date.Now)) + "/03/31'" 'VB2010
            Case 4, 5, 6, 7, 8, 9, 10, 11, 12
                strdaty1 = "'" + CStr(DateAndTime.Year(Date.Now)) + "/04/01'" 'VB2010
                strdaty2 = "'" + CStr(DateAndTime.Year(Date.Now) + 1) + "/03/31'" 'VB2010
        End Select
        ' The date strings already carry quotes and this line adds another pair, so the doubled
        ' quotes are collapsed to single ones below, giving between 'Y/04/01' and 'Y+1/03/31'.
        WHERE_SQL = " Ｔ＿貸出.貸出年月日 between '" & strdaty1 & "' and '" & strdaty2 & "' "
        If WHERE_SQL <> "" Then
            WHERE_SQL = Replace(WHERE_SQL, "''", "'")
        End If

        strSQL = "SELECT COUNT(*) AS 貸出冊数 "
        strSQL = strSQL & "FROM Ｔ＿貸出 "
        strSQL = strSQL & "WHERE (生徒番号= "
        ' Only the student number is a parameter; the date range is built into the text from the
        ' clock, not from input.
        strSQL = strSQL & "@IN_NO" & ") AND (" & WHERE_SQL & ") " & vbCrLf

        sqlConnection1.ConnectionString = MC.Str.GetServerConnection
        sqlCommand1.Connection = sqlConnection1
        sqlCommand1.CommandText = strSQL
        ' CDec throws on non-numeric text, which is why txt_No_Validated checks IsNumeric before
        ' calling here.
        sqlCommand1.Parameters.AddWithValue("@IN_NO", CDec(IN_NO))
        sqlConnection1.Open()
        sqlReference1 = sqlCommand1.ExecuteReader

        ' With no row the count becomes 0 and nothing is drawn.
        If Not sqlReference1.HasRows Then
            Rental_Count = 0
            If sqlReference1 IsNot Nothing Then
                sqlReference1.Close()
            End If
            If sqlConnection1 IsNot Nothing Then
                sqlConnection1.Close()
            End If
            Exit Sub
        End If

        While sqlReference1.Read

            '貸出冊数
            Rental_Count = sqlReference1("貸出冊数")
            ' Set_Map runs while the reader and connection are still open, so drawing happens
            ' before they are closed.
            Call Set_Map()

        End While

        ' 接続を閉じる
        If sqlReference1 IsNot Nothing Then
            sqlReference1.Close()
        End If
        If sqlConnection1 IsNot Nothing Then
            sqlConnection1.Close()
        End If
    End Sub

    ' ********************************************************************************
    '　機能：ポイント情報をXMLファイルから取得
    '　戻値：
    '　備考：
    ' ********************************************************************************
    Private Sub GetPointData()
        'ホーム
        Dim xmldoc As New System.Xml.XmlDocument
        ' With no resolver the document does not fetch external DTDs or entities.
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(Application.StartupPath & "\Database\ImagePoint.xml")
        'ルート要素の開始タグから終了タグまで取得
        Try
            ''スタートポイント（Ｘ座標、Ｙ座標）、クローズポイント（Ｘ座標、Ｙ座標）・・・繰り返し
            Dim root As System.Xml.XmlElement = xmldoc.DocumentElement
            Dim elole As System.Xml.XmlElement

            ' The root's children must alternate X, Y, X, Y for 21 vertices, 42 elements in all,
            ' each with a numeric text node that converts to Long on assignment. The exit at i =
            ' 20 skips the final advance past the last Y element.
            elole = root.FirstChild
            Dim i As Long
            For i = 0 To 20
                LOCAL_POINT(0, i) = elole.ChildNodes(0).Value   'エンドポイント（Ｘ座標）
                elole = elole.NextSibling
                LOCAL_POINT(1, i) = elole.ChildNodes(0).Value   'エンドポイント（Ｙ座標）
                If i = 20 Then Exit For
                elole = elole.NextSibling
            Next
            xmldoc = Nothing

        Catch xmlEx As System.Xml.XmlException
            MessageBox.Show(xmlEx.Message)
        End Try
    End Sub

    ' ********************************************************************************
    '　機能：コントロールポイント情報をXMLファイルから取得
    '　戻値：
    '　備考：
    ' ********************************************************************************
    Private Sub GetContorolPointData()
        'ホーム
        Dim xmldoc As New System.Xml.XmlDocument
        ' Reads ImageContorolPoint.xml in the same 42-element X/Y layout and stores the values in
        ' LOCAL_POINT, as GetPointData does.
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(Application.StartupPath & "\Database\ImageContorolPoint.xml")
        'ルート要素の開始タグから終了タグまで取得
        Try
            ''スタートポイント（Ｘ座標、Ｙ座標）、クローズポイント（Ｘ座標、Ｙ座標）・・・繰り返し
            Dim root As System.Xml.XmlElement = xmldoc.DocumentElement
            Dim elole As System.Xml.XmlElement

            elole = root.FirstChild
            Dim i As Long
            For i = 0 To 20
                LOCAL_POINT(0, i) = elole.ChildNodes(0).Value   'エンドポイント（Ｘ座標）
                elole = elole.NextSibling
                LOCAL_POINT(1, i) = elole.ChildNodes(0).Value   'エンドポイント（Ｙ座標）
                If i = 20 Then Exit For
                elole = elole.NextSibling
            Next
            xmldoc = Nothing

        Catch xmlEx As System.Xml.XmlException
            MessageBox.Show(xmlEx.Message)
        End Try
    End Sub

    ' ******************************************************************************** 
    '　機能：地図用のポイントを描画
    '　戻値：
    '　備考：ポイント線を描く
    ' ********************************************************************************
    Private Sub Set_Map()
        ' Converts Rental_Count into points and laps, shows them, and draws the reached segments
        ' on the picture box. It then shows the print button and, after at least one full lap, the
        ' blinking celebration and sound. CreateGraphics drawing is not kept by the control, so a
        ' repaint or a clear erases it.
        Dim g As System.Drawing.Graphics = PB_Map.CreateGraphics
        Dim cnt As Long
        Dim myPOINT(3) As tagPOINT
        Dim brush As SolidBrush
        Dim sngWidth1 As Double
        Dim ft As Pen

        txt_Count.Text = CStr(Rental_Count)     '貸出冊数セット
        sngWidth1 = 20

        ' Example with the default 5 books per point: 37 books give Int(7.4) = 7 points. When
        ' Selection_Count is 0 the division is skipped and WK_Point keeps its earlier value.
        If Selection_Count > 0 Then
            WK_Point = Int(Rental_Count / Selection_Count)
        End If

        ' Twenty points make one lap. Example: 107 books at 5 per point give 21 points, so
        ' WK_Kaisu = 1, WK_Point = 1, the screen shows lap 2 and one segment is drawn.
        If WK_Point > (sngWidth1 - 1) Then
            '　周目を表示する
            WK_Kaisu = Int(WK_Point / sngWidth1)         '区間冊数の倍数
            WK_Point = Int(WK_Point Mod (sngWidth1))     'ポイント数算出

        Else
            WK_Kaisu = 0
        End If
        txt_WorldCount.Text = CStr(WK_Kaisu + 1) '周目

        ' An exact multiple of 20 leaves WK_Point at 0, so after a completed lap all 20 segments
        ' are drawn instead of none. Example: 100 books give 20 points, WK_Kaisu 1, WK_Point 0,
        ' and 20 is shown.
        If WK_Kaisu > 0 Then
            If WK_Point = 0 Then
                txt_WorkPoint.Text = CStr(20)                'ポイントセット
            Else
                txt_WorkPoint.Text = CStr(WK_Point)       'ポイントセット
            End If
        Else
            txt_WorkPoint.Text = CStr(WK_Point)      'ポイントセット
        End If

        'ポイントの描画
        For cnt = 0 To CLng(txt_WorkPoint.Text) - 1
            ' The loop count is read back from txt_WorkPoint and never exceeds 20, so segment cnt
            ' reads vertices cnt and cnt+1 within indexes 0 to 20.
            myPOINT(0).X = LOCAL_POINT(0, cnt)
            myPOINT(0).Y = LOCAL_POINT(1, cnt)

            ' myPOINT(1) holds an offset midpoint from Center_Point, while the DrawLine below
            ' joins points 0 and 2.
            myPOINT(1).X = Center_Point("X", cnt, LOCAL_POINT(0, cnt), LOCAL_POINT(0, (cnt + 1)))
            myPOINT(1).Y = Center_Point("Y", cnt, LOCAL_POINT(1, cnt), LOCAL_POINT(1, (cnt + 1)))

            myPOINT(2).X = LOCAL_POINT(0, (cnt + 1))
            myPOINT(2).Y = LOCAL_POINT(1, (cnt + 1))

            '描画色を選択
            Select Case Pen_color
                'ペンの色作成        
                Case 0
                    ' A new pen is created and disposed for every segment.
                    ft = New Pen(Color.Red, 5)
                Case 1
                    ft = New Pen(Color.Black, 5)
                Case 2
                    ft = New Pen(Color.Blue, 5)
                Case 3
                    ft = New Pen(Color.FromArgb(128, 255, 255), 5)
                Case 4
                    ft = New Pen(Color.Lime, 5)
                Case 5
                    ft = New Pen(Color.FromArgb(255, 192, 192), 5)
                Case 6
                    ft = New Pen(Color.White, 5)
                Case 7
                    ft = New Pen(Color.Yellow, 5)
            End Select
            g.DrawLine(ft, CInt(myPOINT(0).X), CInt(myPOINT(0).Y), CInt(myPOINT(2).X), CInt(myPOINT(2).Y))
            ft.Dispose()

        Next

        g.Dispose()

        ' The print button needs at least one drawn point and P_Flg equal to 1.
        If Val(txt_WorkPoint.Text) >= 1 Then
            '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
            '　印刷するボタン表示
            '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
            If P_Flg = 1 Then
                Button5.Visible = True
            End If


        End If

        '周の後ろに花火
        If Val(WK_Kaisu) >= 1 Then
            'お祝い画像を表示
            PB_1.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\Ok_Chr1.jpg"))
            ' With at least one full lap, the five pictures blink through Timer1 every 500 ms and
            ' the sound starts without waiting.
            PB_2.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\Ok_Chr2.jpg"))
            PB_3.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\Ok_Chr2.jpg"))
            PB_4.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\Ok_Chr2.jpg"))
            PB_5.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Images\Ok_Chr2.jpg"))

            Timer1.Interval = 500
            Timer1.Enabled = True
            PB_1.Visible = True
            PB_2.Visible = True
            PB_3.Visible = True
            PB_4.Visible = True
            PB_5.Visible = True
            Call Wave_Sub()
        End If

    End Sub

    ''' <summary>
    ''' Returns the midpoint of S_P and E_P, found as the smaller value plus half their distance
    ''' truncated, then shifted by a fixed amount chosen by segment index P and by whether XY is
    ''' "X". Example: S_P 100 and E_P 161 give 100 + Int(30.5) = 130, and P = 0 with "X" makes it
    ''' 110. Indexes outside 0 to 19 get no shift.
    ''' </summary>
    Private Function Center_Point(ByVal XY As String, ByVal P As Long, ByVal S_P As Long, ByVal E_P As Long) As Long

        Dim X_P As Long
        Dim Y_P As Long
        Dim WORK As Long

        If E_P > S_P Then
            WORK = Int(Math.Abs(E_P - S_P) / 2) + S_P
        Else
            WORK = Int(Math.Abs(E_P - S_P) / 2) + E_P
        End If
        ' Each case moves one segment's point off the straight line; cases 3 and 8 leave one axis
        ' unchanged.
        Select Case P
            Case 0
                If XY = "X" Then
                    WORK = WORK - 20
                Else
                    WORK = WORK + 20
                End If
            Case 1
                If XY = "X" Then
                    WORK = WORK + 20
                Else
                    WORK = WORK - 20
                End If
            Case 2
                If XY = "X" Then
                    WORK = WORK - 70
                Else
                    WORK = WORK + 70
                End If
            Case 3
                If XY = "X" Then
                    WORK = WORK - 30
                Else
                    WORK = WORK - 0
                End If
            Case 4
                If XY = "X" Then
                    WORK = WORK - 20
                Else
                    WORK = WORK + 20
                End If
            Case 5
                If XY = "X" Then
                    WORK = WORK + 30
                Else
                    WORK = WORK - 30
                End If
            Case 6
                If XY = "X" Then
                    WORK = WORK - 30
                Else
                    WORK = WORK + 30
                End If
            Case 7
                If XY = "X" Then
                    WORK = WORK - 10
                Else
                    WORK = WORK + 10
                End If
            Case 8
                If XY = "X" Then
                    WORK = WORK - 0
                Else
                    WORK = WORK + 10
                End If
            Case 9
                If XY = "X" Then
                    WORK = WORK - 20
                Else
                    WORK = WORK - 20
                End If
            Case 10
                If XY = "X" Then
                    WORK = WORK - 40
                Else
                    WORK = WORK - 20
                End If
            Case 11
                If XY = "X" Then
                    WORK = WORK + 30
                Else
                    WORK = WORK - 30
                End If
            Case 12
                If XY = "X" Then
                    WORK = WORK + 30
                Else
                    WORK = WORK - 30
                End If
            Case 13
                If XY = "X" Then
                    WORK = WORK + 30
                Else
                    WORK = WORK - 30
                End If
            Case 14
                If XY = "X" Then
                    WORK = WORK + 20
                Else
                    WORK = WORK - 20
                End If
            Case 15
                If XY = "X" Then
                    WORK = WORK - 30
                Else
                    WORK = WORK + 30
                End If
            Case 16
                If XY = "X" Then
                    WORK = WORK + 70
                Else
                    WORK = WORK + 20
                End If
            Case 17
                If XY = "X" Then
                    WORK = WORK + 20
                Else
                    WORK = WORK - 20
                End If
            Case 18
                If XY = "X" Then
                    WORK = WORK - 20
                Else
                    WORK = WORK + 20
                End If
            Case 19
                If XY = "X" Then
                    WORK = WORK + 20
                Else
                    WORK = WORK + 20
                End If
        End Select
        Return WORK

    End Function

    ' ********************************************************************************
    '　機能：ベジェ曲線：直線を描く
    '　戻値：
    '　備考：ベジェ曲線：直線を描く
    ' ********************************************************************************

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' ベジェ曲線：直線を描く
        Dim g As System.Drawing.Graphics = PB_Map.CreateGraphics
        ' Draws one fixed Bezier curve in lngPenColor on the picture box; like all CreateGraphics
        ' drawing here it vanishes on the next repaint.
        Dim brush As SolidBrush
        Dim myColor As System.Drawing.Color = lngPenColor
        Dim myStartPoint As System.Drawing.Point
        Dim myStartContorol1 As System.Drawing.Point
        Dim myStartContorol2 As System.Drawing.Point
        Dim myENDPoint As System.Drawing.Point
        Dim myBezierPen As System.Drawing.Pen

        myStartPoint = New System.Drawing.Point(156, 464)
        myStartContorol1 = New System.Drawing.Point(150, 472)
        myStartContorol2 = New System.Drawing.Point(115, 451)
        myENDPoint = New System.Drawing.Point(121, 443)

        'Bazier曲線を描く
        myBezierPen = New System.Drawing.Pen(myColor, 4)
        g.DrawBezier(myBezierPen, myStartPoint, myStartContorol1, myStartContorol2, myENDPoint)

        myBezierPen.Dispose()
        g.Dispose()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' ベジェ曲線：直線を描く
        Dim g As System.Drawing.Graphics = PB_Map.CreateGraphics
        ' Draws a Bezier from the start, two control and end coordinates typed in the text boxes;
        ' CInt throws if any box is empty or not numeric.
        Dim myStartPoint As System.Drawing.Point
        Dim myStartContorol1 As System.Drawing.Point
        Dim myStartContorol2 As System.Drawing.Point
        Dim myENDPoint As System.Drawing.Point
        Dim myColor As System.Drawing.Color = lngPenColor
        Dim myBezierPen As System.Drawing.Pen

        myStartPoint = New System.Drawing.Point(CInt(txt_Start_1_X.Text), CInt(txt_Start_1_Y.Text))
        myStartContorol1 = New System.Drawing.Point(CInt(txt_Contorol_1_X.Text), CInt(txt_Contorol_1_Y.Text))
        myStartContorol2 = New System.Drawing.Point(CInt(txt_Contorol_2_X.Text), CInt(txt_Contorol_2_Y.Text))
        myENDPoint = New System.Drawing.Point(CInt(txt_End_1_X.Text), CInt(txt_End_1_Y.Text))

        'Bazier曲線を描く
        myBezierPen = New System.Drawing.Pen(myColor, 4)
        g.DrawBezier(myBezierPen, myStartPoint, myStartContorol1, myStartContorol2, myENDPoint)

        myBezierPen.Dispose()
        g.Dispose()

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Draws a fixed black diagonal from the picture's top-left corner.
        Dim g As System.Drawing.Graphics = PB_Map.CreateGraphics

        'ペンとブラシの色作成
        Dim ft As New Pen(Color.Black, 3)

        g.DrawLine(ft, 0, 0, 100, 100)
        ft.Dispose()
        g.Dispose()

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' Draws a straight line between the typed start and end coordinates, with the same CInt
        ' requirement as Button2.
        Dim g As System.Drawing.Graphics = PB_Map.CreateGraphics

        'ペンとブラシの色作成
        Dim ft As New Pen(Color.Black, 4)

        g.DrawLine(ft, CInt(txt_Start_1_X.Text), CInt(txt_Start_1_Y.Text), CInt(txt_End_1_X.Text), CInt(txt_End_1_Y.Text))

        ft.Dispose()
        g.Dispose()
    End Sub

    ' ******************************************************************************** 
    '　機能：設定ファイルと基本情報（区間冊数）の読み込み
    '　戻値：エラー時は例外の内容
    '　備考：
    ' ********************************************************************************
    Private Function CreateNo()
        ' CreateNo re-reads the config file, then reads the first row of the basic-info table for
        ' its section-size column. It returns the exception text on failure and nothing otherwise.
        ' When the query fails or the table is empty, Selection_Count keeps its value.
        Dim sqlConnection1 As New System.Data.SqlClient.SqlConnection()
        Dim sqlCommand1 As New System.Data.SqlClient.SqlCommand()
        Dim sqlReference As System.Data.SqlClient.SqlDataReader

        'SQLコマンドへ設定するSQL文字列
        Dim Master_SQL As String

        ' Of the columns selected, only 区間冊数 is read below.
        Master_SQL = "SELECT [最大貸出可能冊数(職員）], "
        Master_SQL = Master_SQL & "[最大貸出可能冊数(生徒）], "
        Master_SQL = Master_SQL & "[個人貸出期間(職員）], "
        Master_SQL = Master_SQL & "[個人貸出期間(生徒）], "
        Master_SQL = Master_SQL & "クラス貸出期間, "
        Master_SQL = Master_SQL & "[最大貸出可能冊数フラグ(職員）], "
        Master_SQL = Master_SQL & "[最大貸出可能冊数フラグ(生徒）], "
        Master_SQL = Master_SQL & "[個人貸出期間フラグ(職員）],"
        Master_SQL = Master_SQL & " [個人貸出期間フラグ(生徒）], "
        Master_SQL = Master_SQL & "クラス貸出期間フラグ, "
        Master_SQL = Master_SQL & "貸出期間延長, "
        Master_SQL = Master_SQL & "貸出期間延長チェック, "
        Master_SQL = Master_SQL & "帯出禁止フラグ, "
        Master_SQL = Master_SQL & "情報保護, "
        Master_SQL = Master_SQL & "ラベル１段印刷, "
        Master_SQL = Master_SQL & "ラベル３段印刷, "
        Master_SQL = Master_SQL & "貸出実績表示, "
        Master_SQL = Master_SQL & "蔵書スタート番号, "
        Master_SQL = Master_SQL & "蔵書エンド番号, "
        Master_SQL = Master_SQL & "生徒スタート番号, "
        Master_SQL = Master_SQL & "生徒エンド番号, "
        Master_SQL = Master_SQL & "不明図書処理回数, "
        Master_SQL = Master_SQL & "登録番号自動表示, "
        Master_SQL = Master_SQL & "予約表示, "
        Master_SQL = Master_SQL & "予約表示フラグ, "
        Master_SQL = Master_SQL & "図書記号項目,"
        Master_SQL = Master_SQL & "個人宛メッセージ, "
        Master_SQL = Master_SQL & "返却日貸出, "
        Master_SQL = Master_SQL & "自動返却貸出, "
        Master_SQL = Master_SQL & "集計名1, "
        Master_SQL = Master_SQL & "集計スタート1, "
        Master_SQL = Master_SQL & "集計エンド1, "
        Master_SQL = Master_SQL & "集計名2, "
        Master_SQL = Master_SQL & "集計スタート2, "
        Master_SQL = Master_SQL & "集計エンド2, "
        Master_SQL = Master_SQL & "集計名3, "
        Master_SQL = Master_SQL & "集計スタート3, "
        Master_SQL = Master_SQL & "集計エンド3, "
        Master_SQL = Master_SQL & "集計名4, "
        Master_SQL = Master_SQL & "集計スタート4, "
        Master_SQL = Master_SQL & "集計エンド4, "
        Master_SQL = Master_SQL & "区間冊数, "
        Master_SQL = Master_SQL & "貸出返却画面クリア時間 "
        Master_SQL = Master_SQL & "FROM Ｔ＿基本情報"


        '運用ディレクトリ取得
        If System.IO.File.Exists(School) = True Then
            Dim cn1 As Integer = 1
            ' Same scan as ReadXml: each node whose local name matches overwrites its field, so
            ' the last matching element wins, and ReadString text converts to Integer for Mode,
            ' Flg_Print and PenColor, throwing on non-numeric text.
            Using xmlReader As New System.Xml.XmlTextReader(School)
            xmlReader.XmlResolver = Nothing
            While xmlReader.Read()

                Dim XCase1 As String = xmlReader.LocalName
                If XCase1 = "Mode" Then
                    School_Mode = xmlReader.ReadString()
                End If

                If xmlReader.LocalName = "Flg_Print" Then
                    P_Flg = xmlReader.ReadString()
                End If

                If xmlReader.LocalName = "UseMstDir" Then
                    Strubg = xmlReader.ReadString()
                End If

                If xmlReader.LocalName = "PenColor" Then
                    Pen_color = xmlReader.ReadString()
                End If

                If xmlReader.LocalName = "Img_OK_On" Then
                End If

            End While
            '破棄                      
            End Using

        End If

        Try
            ' ＤＢ接続
            sqlConnection1.ConnectionString = MC.Str.GetServerConnection()
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandText = Master_SQL
            sqlConnection1.Open()
            sqlReference = sqlCommand1.ExecuteReader
            sqlReference.Read()

            ' A NULL section size sets Selection_Count to 0, which makes Set_Map keep WK_Point
            ' from the previous lookup.
            If sqlReference("区間冊数") Is System.DBNull.Value Then
                Selection_Count = 0

            Else
                Selection_Count = CInt(sqlReference("区間冊数"))
            End If

        Catch ex As Exception
            Return ex.ToString

        Finally
            ' sqlReference stays Nothing when Open or ExecuteReader fails, hence the check before
            ' closing.
            If sqlReference IsNot Nothing Then
                sqlReference.Close()
            End If

            If sqlConnection1 IsNot Nothing Then
                sqlConnection1.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Must run after the config has been read, because School_Mode picks the wording for labels,
    ''' the exit button and the warning messages.
    ''' </summary>
    Private Sub Local_Msg_Set()
        ' メッセージを設定する 
        If School_Mode = 0 Then
            lbl_Mesage.Text = "りようカードをにゅうりょくしてください。"
            lbl_Gakunen_Etc.Text = "ねん"
            lbl_Class_Etc.Text = "くみ"
            lbl_ClassNo_Etc.Text = "ばん"
            lbl_Name_Etc.Text = "なまえ"
            lbl_Count_Etc.Text = "さつ"
            lbl_WorldCount.Text = "しゅうめ"
            Btn_Exit.Text = "もどる"
            ' 警告メッセージを設定する
            LOCAL_MSG(0) = "このりようカードは、りようできません。"
            LOCAL_MSG(1) = "ひづけのはんいが、ちがっています。"
            LOCAL_MSG(2) = "としょかんのりようじっせきがありません。"
            LOCAL_MSG(3) = ""
            LOCAL_MSG(4) = ""
            LOCAL_MSG(5) = ""
            LOCAL_MSG(6) = ""
            LOCAL_MSG(7) = ""
            LOCAL_MSG(8) = ""
            LOCAL_MSG(9) = ""
            LOCAL_MSG(10) = ""
        Else
            lbl_Mesage.Text = "利用カードを入力して下さい。"
            lbl_Gakunen_Etc.Text = "年"
            lbl_Class_Etc.Text = "組"
            lbl_ClassNo_Etc.Text = "番"
            lbl_Name_Etc.Text = "氏　名"
            lbl_Count_Etc.Text = "冊"
            lbl_WorldCount.Text = "周目"
            Btn_Exit.Text = "戻　る"
            ' 警告メッセージを設定する
            LOCAL_MSG(0) = "この利用カードは、利用できません。"
            LOCAL_MSG(1) = "日付の範囲が、違っています。（当年度内のみです。）"
            LOCAL_MSG(2) = "図書館の利用実績がありません。"
            LOCAL_MSG(3) = ""
            LOCAL_MSG(4) = ""
            LOCAL_MSG(5) = ""
            LOCAL_MSG(6) = ""
            LOCAL_MSG(7) = ""
            LOCAL_MSG(8) = ""
            LOCAL_MSG(9) = ""
            LOCAL_MSG(10) = ""
        End If
    End Sub

    ''' <summary>
    ''' Runs when focus leaves txt_No. It trims and checks the number, looks the student up and
    ''' shows the details. It then counts loans and draws the route, and finally empties the box for
    ''' the next card.
    ''' </summary>
    Private Sub txt_No_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_No.Validated

        ' A new non-empty entry hides the print button left from the previous student.
        If Button5.Visible = True Then
            If Len(txt_No.Text) <> 0 Then
                Button5.Visible = False
            End If
        End If

        Dim Sjis_Enc As Encoding = Encoding.GetEncoding("Shift_Jis")


        '生徒種別×生徒番号の検索
        Dim student_Type As String = ""
        If m_bOthersGuestNo1 Then
            ' SerchGuestNo's result replaces the typed text only when it is non-empty.
            student_Type = m_ClsSerchCute.SerchGuestNo(txt_No.Text)

            ''取得した生徒種別を１件目に置き換える
            If student_Type <> "" Then
                txt_No.Text = student_Type
            End If

            Sjis_Enc = Encoding.GetEncoding("Shift_Jis")

            'マネコンでは使用しないクース文字列を削る
            If Sjis_Enc.GetByteCount(txt_No.Text) > 19 Then
                'クース文字列排除            'テキストボックスに溢れ分を再設定
                txt_No.Text = New String(Sjis_Enc.GetChars(Sjis_Enc.GetBytes(txt_No.Text), 0, 20))
                'カーソルは最後へ
                txt_No.SelectionStart = Len(txt_No.Text)
            End If
        Else
            Sjis_Enc = Encoding.GetEncoding("Shift_Jis")
        End If

        If CD_FLG = True Then
            ' With CD_FLG only the first 10 characters are kept.
            txt_No.Text = Mid(txt_No.Text, 1, 10)
        End If

        '文字数取得
        If CD_FLG2 = True Then
            ' With CD_FLG2 the last character is always dropped; the empty case is skipped because
            ' Mid with a length of -1 would throw.
            Cute_Len = Len(txt_No.Text)

            If Cute_Len = 0 Then

            Else
                '番号の後ろにクース文字があれば、無条件で消去（iーCODE・MAC共ー）
                txt_No.Text = Mid(txt_No.Text, 1, Cute_Len - 1)
            End If
        End If


        If Len(txt_No.Text) > 0 Then
            ' A non-numeric value shows an error in the mode's wording and empties the box before
            ' any database access, since CDec below requires a number.
            If IsNumeric(txt_No.Text) = False Then

                If School_Mode = 0 Then
                    MessageBox.Show("にゅうりょくされたばんごうが、まちがっています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Else
                    MessageBox.Show("入力した番号が、間違っています。", "エラー", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                End If
                txt_No.Focus()
                txt_No.Text = ""
                Exit Sub
            End If
        End If

        If Len(txt_No.Text) > 0 Then
            Dim sqlConnection1 As New SqlConnection()
            Dim sqlCommand1 As New SqlCommand()
            Dim sqlReference1 As SqlDataReader
            Dim strSQL As String


            strSQL = "SELECT ISNULL(学科,'')AS 学科, "
            strSQL = strSQL + "ISNULL(学年,'')AS 学年, "
            strSQL = strSQL + "ISNULL(クラス,'')AS クラス, "
            strSQL = strSQL + "ISNULL(出席番号,'')AS 出席番号, "
            strSQL = strSQL + "ISNULL(生徒氏名,'')AS 生徒氏名, "
            strSQL = strSQL + "ISNULL(ふりがな,'')AS ふりがな "
            strSQL = strSQL + "FROM Ｔ＿生徒 "
            strSQL = strSQL + "WHERE 生徒番号= "
            strSQL = strSQL + "@IN_NO"

            sqlConnection1.ConnectionString = MC.Str.GetServerConnection
            sqlCommand1.Connection = sqlConnection1
            sqlCommand1.CommandText = strSQL
            ' CDec converts the already checked text, and the parameter keeps the number out of
            ' the SQL text.
            sqlCommand1.Parameters.AddWithValue("@IN_NO", CDec(txt_No.Text))
            sqlConnection1.Open()
            sqlReference1 = sqlCommand1.ExecuteReader
            ' An unknown number resets the screen through the clear handler, which also empties
            ' txt_No.
            If Not sqlReference1.HasRows Then

                '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
                '　PC：画面表示処理
                '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
                Btn_Clear_Click(sender, e)
                If sqlReference1 IsNot Nothing Then
                    sqlReference1.Close()
                End If
                If sqlConnection1 IsNot Nothing Then
                    sqlConnection1.Close()
                End If
                Exit Sub
            End If
            sqlReference1.Read()

            '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■
            '　PC：項目表示処理
            '■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■■

            ' 学年
            lbl_Gakunen.Text = CStr(sqlReference1("学年")).ToString()
            ' クラス
            If sqlReference1("クラス") Is System.DBNull.Value Then
                lbl_Class.Text = ""
            Else
                lbl_Class.Text = CStr(sqlReference1("クラス")).ToString()
            End If
            ' クラスＮＯ
            If sqlReference1("出席番号") Is System.DBNull.Value Then
                lbl_ClassNo.Text = ""
            Else
                lbl_ClassNo.Text = CStr(sqlReference1("出席番号")).ToString()
            End If
            ' 氏名
            If sqlReference1("生徒氏名") Is System.DBNull.Value Then
                lbl_Name.Text = ""
            Else
                lbl_Name.Text = CStr(sqlReference1("生徒氏名")).ToString()
            End If
            ' ふりがな
            If sqlReference1("ふりがな") Is System.DBNull.Value Then
                lbl_NameKana.Text = ""
            Else
                ' The reading is widened and then converted to hiragana, so half-width or katakana
                ' readings show as full-width hiragana.
                lbl_NameKana.Text = StrConv(StrConv(CStr(sqlReference1("ふりがな")).ToString(), VbStrConv.Wide), vbHiragana)
            End If
            ' 接続を閉じる
            If sqlReference1 IsNot Nothing Then
                sqlReference1.Close()
            End If
            If sqlConnection1 IsNot Nothing Then
                sqlConnection1.Close()
            End If
        Else

            If School_Mode = 0 Then
                If txt_No.Text = "" Then
                    Exit Sub
                End If
                MsgBox("ばんごうをにゅうりょくしてください。", _
                MsgBoxStyle.OkOnly, "にゅうりょくエラー")
            Else
                If txt_No.Text = "" Then
                    Exit Sub
                End If
                MsgBox("番号を入力してください。", _
                MsgBoxStyle.OkOnly, "入力エラー")
            End If
            Exit Sub
        End If

        ' GetReatalCount already draws the map through Set_Map before the count is copied here.
        If Len(txt_No.Text) > 0 Then
            '貸出冊数を取得
            Call GetReatalCount(txt_No.Text)
            '貸出冊数
            txt_Count.Text = CStr(Rental_Count)
        End If

        If IsHalf(txt_No.Text) = False Then
            txt_No.Text = StrConv(txt_No.Text, VbStrConv.Narrow)
        End If
        If Len(txt_No.Text) > 0 Then
            If IsNumeric(txt_No.Text) = False Then

                MsgBox("入力方式が違います", _
                MsgBoxStyle.OkOnly, "入力エラー")
                txt_No.Focus()
            End If
        End If

        ' Emptying the box readies it for the next card while the details and the drawn route stay
        ' on screen.
        txt_No.Text = ""
        txt_No.Focus()


    End Sub



    ''' <summary>
    ''' Static a survives between ticks and alternates 1, 0, 1, and so on, so the odd and even
    ''' pictures swap visibility on each tick. It also keeps its value across clears, so a restarted
    ''' blink may begin on either phase.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Static a As Integer

        a = a + 1
        If a = 2 Then
            a = 0
        End If
        If a = 0 Then
            PB_1.Visible = True
            PB_2.Visible = False
            PB_3.Visible = True
            PB_4.Visible = False
            PB_5.Visible = True
        End If
        If (a = 1) Then
            PB_1.Visible = False
            PB_2.Visible = True
            PB_3.Visible = False
            PB_4.Visible = True
            PB_5.Visible = False
        End If
    End Sub

    ' ********************************************************************************
    '　機能：音声の設定
    '　戻値：
    '　備考： 
    Private Declare Function PlaySound Lib "winmm.dll" _
             (ByVal pszSound As String, _
              ByVal hModule As Integer, _
              ByVal dwFlags As Integer) As Integer

    ''' <summary>
    ''' Flag values passed to winmm PlaySound; SND_ASYNC makes the call return while the sound
    ''' plays.
    ''' </summary>
    Const SND_SYNC As Integer = &H0
    Const SND_ASYNC As Integer = &H1
    Const SND_MEMORY As Integer = &H4
    Const SND_LOOP As Integer = &H8
    Const SND_NOSTOP As Integer = &H10
    Const SND_NOWAIT As Integer = &H2000
    ''' <summary>
    ''' Plays the celebration sound from the Wave folder without blocking the form; the return value
    ''' is ignored.
    ''' </summary>
    Private Sub Wave_Sub()
        PlaySound(Application.StartupPath & "\Wave\SpWave2.WAV", 0, SND_ASYNC)
    End Sub
#Region "印刷機能"


    ''' <summary>
    ''' Builds an XML document from the current screen with the mode, route point, lap flag, grade,
    ''' class, name and counts, and copies some values into text boxes. It saves the document as
    ''' Map_Print.xml and then opens the print form modally.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ' ***********印刷機能2007/7/6**************
        Dim xmlbody As String = "<?xml version='1.0' encoding='UTF-8'?><MAP>"

        ''学校モード（0:小学校 1:中学校・高校など）
        If School_Mode = 0 Then
            xmlbody = xmlbody + "<School_Mode>" & CStr(0) & "</School_Mode>"
        Else
            xmlbody = xmlbody + "<School_Mode>" & CStr(1) & "</School_Mode>"
        End If

        Txt_School_Mode.Text = CStr(School_Mode)
        'ワーク領域
        xmlbody = xmlbody + "<MAP2>"

        '周あたりのポイント数
        xmlbody = xmlbody + "<map_image>" & CStr(WK_Point) & "</map_image>"
        ' WK_Point is the value left by Set_Map, so after an exact lap (100 books at 5 per point)
        ' it is 0 while the screen showed 20.
        txt_WK_Point.Text = CStr(WK_Point)

        '周数を表示する 
        If Val(WK_Kaisu) > 0 Then
            xmlbody = xmlbody + "<おめでとう>ゴール、おめでとう！！！！</おめでとう>"
        Else
            xmlbody = xmlbody + "<おめでとう></おめでとう>"
        End If
        txt_WK_Kaisu.Text = CStr(WK_Kaisu)


        '学年
        xmlbody = xmlbody + "<学年>" & lbl_Gakunen.Text & "</学年>"
        'クラス
        xmlbody = xmlbody + "<クラス>" & lbl_Class.Text & "</クラス>"
        ''生徒氏名1
        If School_Mode = 1 Then
            ' Mode 1 prints the kanji name; other modes use the reading and fall back to the name
            ' when the reading is empty.
            xmlbody = xmlbody + "<生徒氏名1>" & lbl_Name.Text & "</生徒氏名1>"
        Else
            'ない場合は氏名を登録
            If lbl_NameKana.Text = "" Then
                xmlbody = xmlbody + "<生徒氏名1>" & lbl_Name.Text & "</生徒氏名1>"
            Else
                xmlbody = xmlbody + "<生徒氏名1>" & lbl_NameKana.Text & "</生徒氏名1>"
            End If
        End If
        '冊数
        xmlbody = xmlbody + "<冊数>" & txt_Count.Text & "</冊数>"

        '周目
        xmlbody = xmlbody + "<周目>" & txt_WorldCount.Text & "</周目>"

        xmlbody = xmlbody + "</MAP2>"

        xmlbody = xmlbody + "</MAP>"

        'XML文字列をXML解析システムにロード
        Dim xmldoc As New System.Xml.XmlDocument()
        xmldoc.LoadXml(xmlbody)

        '変更保存
        Try
            xmldoc.Save(Application.StartupPath() & "\Database\Map_Print.xml")
        Catch xmlEx As System.Xml.XmlException
            Console.WriteLine(xmlEx.Message)
        End Try

        frm_05_Map_Print1.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Same reset as Btn_Clear_Click except that txt_No keeps its text and focus, because it is
    ''' called from KeyPress while a number is being typed.
    ''' </summary>
    Private Sub Map_clea()
        lbl_Gakunen.Text = ""
        lbl_Class.Text = ""
        lbl_ClassNo.Text = ""
        lbl_Name.Text = ""
        lbl_NameKana.Text = ""
        txt_Count.Text = ""
        txt_WorldCount.Text = ""
        Button5.Visible = False
        Timer1.Enabled = False
        PB_1.Visible = False
        PB_2.Visible = False
        PB_3.Visible = False
        PB_4.Visible = False
        PB_5.Visible = False
        ' PictureBoxコントロールの表示内容をクリア
        If PB_Map.Image IsNot Nothing Then
            PB_Map.Image.Dispose()
            PB_Map.Image = Nothing
        End If

        'クリアボタン押下時 再度ロードしないと 点が残るようです
        PB_Map.Image = Image.FromStream(IO.File.OpenRead(Application.StartupPath & "\Bitmap\map_1024.bmp"))

    End Sub
#End Region
#Region "ＸＭＬ読み込み"
    ''' <summary>
    ''' Scans every node of the config file and copies Mode, Flg_Print, UseMstDir and PenColor into
    ''' fields; a missing file leaves them at their defaults.
    ''' </summary>
    Private Sub ReadXml()

        Dim bOthersNo_CardNo1 As Boolean = False      'その他の利用者Noにカード番号1桁用

        '運用ディレクトリ取得
        If System.IO.File.Exists(School) = True Then
            Dim cn1 As Integer = 1
            Using xmlReader As New System.Xml.XmlTextReader(School)
            xmlReader.XmlResolver = Nothing
            While xmlReader.Read()

                Dim XCase1 As String = xmlReader.LocalName
                If XCase1 = "Mode" Then
                    School_Mode = xmlReader.ReadString()
                End If

                If xmlReader.LocalName = "Flg_Print" Then
                    P_Flg = xmlReader.ReadString()
                End If

                If xmlReader.LocalName = "UseMstDir" Then
                    Strubg = xmlReader.ReadString()
                End If

                If xmlReader.LocalName = "PenColor" Then
                    Pen_color = xmlReader.ReadString()
                End If

                If xmlReader.LocalName = "Img_OK_On" Then
                End If

            End While
            '破棄                      
            End Using

        End If

    End Sub
#End Region
End Class
