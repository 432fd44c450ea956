Imports System.Data.SqlClient

Partial Public Class frm_13_Search
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ' InitializeComponent (frm_13_Search.vb) が作るコントロールのうち、ほかのピースで宣言していないもの。
    Friend WithEvents but_Close As System.Windows.Forms.Button
    Friend WithEvents but_search As System.Windows.Forms.Button
    Friend WithEvents lbl_Naiyou As System.Windows.Forms.Label
    Friend WithEvents lbl_Tyosyamei As System.Windows.Forms.Label
    Friend WithEvents lbl_Syomei As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lbl_or2 As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_and2 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbl_and As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_or As System.Windows.Forms.RadioButton
    Friend WithEvents but_Clear As System.Windows.Forms.Button
    Friend WithEvents lbl_6 As System.Windows.Forms.Label
    Friend WithEvents lbl_5 As System.Windows.Forms.Label
    Friend WithEvents lbl_4 As System.Windows.Forms.Label
    Friend WithEvents lbl_2 As System.Windows.Forms.Label
    Friend WithEvents lbl_3 As System.Windows.Forms.Label
    Friend WithEvents lbl_1 As System.Windows.Forms.Label
    Friend WithEvents lbl_start As System.Windows.Forms.Label
    Friend WithEvents lbl_item As System.Windows.Forms.Label
    Friend WithEvents but_first As System.Windows.Forms.Button
    Friend WithEvents but_proceed As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents but_Next As System.Windows.Forms.Button
    Friend WithEvents but_last As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' The WithEvents controls stay Nothing until InitializeComponent has run.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' frm_14_Search creates these in their declarations (As New); the pieces of this class
        ' declare them without New, and Set_SQL / CreateGrid_editingList fill them.
        tblSearch = New System.Data.DataTable
        dtSet = New DataSet("検索")
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Lists every book that is not withdrawn, sorted by the Personal1 entries of
    ''' Database\NarabikaeKensaku.xml (the sort file Form1 reads), into tblSearch and the grid.
    ''' The columns follow CreateGrid_editingList: 書名, 著者名, 出版社, 詳細 (icon path),
    ''' 予約 (only when Flg_Yoyaku = 1), ID, 帯出禁止カウント.
    ''' </summary>
    Private Sub Set_SQL()
        Dim oConn As New SqlConnection
        Dim oDa As SqlDataAdapter
        Dim strSQL As String
        Dim KensakuFILENAME As String = Application.StartupPath & "\Database\NarabikaeKensaku.xml"

        oConn.ConnectionString = Connection

        If tblSearch.Rows.Count > 0 Then
            ' Fill appends to the table loaded by the previous search, so it is emptied first.
            tblSearch.Rows.Clear()
        End If

        ' The image path is embedded in SQL string literals, so each quote is doubled.
        Dim SqlImagePath As String = Replace(ImagePath, "'", "''")
        Dim SqlDetail As String = "(IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数=0 AND Ｑ＿貸出可能冊数.帯出禁止カウント>0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.蔵書数>1 AND Ｑ＿貸出可能冊数.貸出冊数>0,'" & SqlImagePath & "Zoom_4.bmp',IIF(Ｔ＿図書.除籍フラグ=1 AND Ｔ＿図書.不明図書フラグ=0,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｔ＿図書.除籍フラグ=0 AND Ｔ＿図書.不明図書フラグ=1,'" & SqlImagePath & "Zoom_2.bmp',IIF(Ｑ＿貸出可能冊数.貸出可能冊数>0,'" & SqlImagePath & "Zoom.bmp',IIF(Ｑ＿貸出可能冊数.帯出禁止カウント>0 ,'" & SqlImagePath & "Zoom.bmp','" & SqlImagePath & "Zoom_4.bmp'))))))))"

        strSQL = "SELECT Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        strSQL &= SqlDetail & " AS 詳細, " & vbCrLf
        If Flg_Yoyaku = 1 Then
            strSQL &= "('" & SqlImagePath & "Zoom.jpg') AS 予約, " & vbCrLf
        End If
        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数.帯出禁止カウント "
        strSQL &= "FROM (Ｔ＿図書 " & vbCrLf
        strSQL &= "INNER JOIN Ｔ＿図書詳細 ON Ｔ＿図書.ID = Ｔ＿図書詳細.ID) " & vbCrLf
        strSQL &= "INNER JOIN Ｑ＿貸出可能冊数 ON Ｔ＿図書.ID = Ｑ＿貸出可能冊数.ID " & vbCrLf
        strSQL &= "WHERE Ｔ＿図書.除籍フラグ= 0 " & vbCrLf
        ' Every selected expression but the constant 予約 path (SQL Server refuses a constant in
        ' GROUP BY) is repeated in GROUP BY; the kana columns are grouped too, so the sort file can
        ' name them in ORDER BY.
        strSQL &= "GROUP BY "
        strSQL &= "Ｔ＿図書詳細.書名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.出版社, " & vbCrLf
        strSQL &= SqlDetail & ", " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.ID, " & vbCrLf
        strSQL &= "Ｑ＿貸出可能冊数.帯出禁止カウント, "
        strSQL &= "Ｔ＿図書詳細.書名かな, " & vbCrLf
        strSQL &= "Ｔ＿図書詳細.著者名かな " & vbCrLf

        If System.IO.File.Exists(KensakuFILENAME) = True Then
            Dim i As Integer = 1
            Dim Narabi As String

            Dim xmlRd As System.Xml.XmlTextReader = New System.Xml.XmlTextReader(KensakuFILENAME)
            While xmlRd.Read()

                If xmlRd.LocalName = "Personal1" Then
                    Narabi = xmlRd.ReadString()

                    ' As in frm_14_Search, only one word, optionally followed by ASC or DESC, is
                    ' taken; anything else is skipped.
                    If System.Text.RegularExpressions.Regex.IsMatch(Narabi, "\A\w+( (ASC|DESC))?\z", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        If i = 1 Then
                            strSQL = strSQL & "ORDER BY Ｔ＿図書詳細." & Narabi
                        Else
                            strSQL = strSQL & ",Ｔ＿図書詳細." & Narabi
                        End If
                        i = i + 1
                    End If
                End If

            End While
            xmlRd.Close()

        End If

        oDa = New SqlDataAdapter(strSQL, oConn)
        oDa.Fill(dtSet, "検索")

        ' From here tblSearch is the adapter's table, in the SELECT order above.
        tblSearch = dtSet.Tables("検索")

        Grid_Search.SetDataBinding(dtSet, "検索")

    End Sub
End Class
