Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' 共通処理
''' </summary>
Public Class clsCommon

    ''' <summary>
    ''' 基本情報(Ｔ＿基本情報の先頭行と媒体種別マスタ)から貸出の設定を読み込む
    ''' </summary>
    ''' <param name="gBaseInfo">読み込んだ設定(Nothing なら作る)</param>
    ''' <param name="UseMstDir">運用ディレクトリ(SpJrConfig.xml の UseMstDir)</param>
    ''' <remarks>設定はサーバーの Ｔ＿基本情報 にあるため、運用ディレクトリのファイルは読まない。
    ''' 読めない項目は既定値(0・False・1900/01/01)のまま。</remarks>
    Public Sub GetBaseinfo(ByRef gBaseInfo As BaseInfo, ByVal UseMstDir As String)
        ' The connection object is created before the Try so that the Finally block can test its
        ' state even when setting the connection string fails.
        Dim cn As New SqlConnection
        Dim com As SqlCommand
        Dim dr As SqlDataReader = Nothing

        ' Because the parameter is ByRef, a caller that passes Nothing gets back the new instance
        ' created here.
        If gBaseInfo Is Nothing Then
            gBaseInfo = New BaseInfo
        End If
        With gBaseInfo
            ' Only the four totals are reset before the read. Every other field of an existing
            ' gBaseInfo keeps its earlier value if the table is empty or the read fails.
            .gTotal1.Total1Title = "" : .gTotal1.Total1Start = #1/1/1900# : .gTotal1.Total1End = #1/1/1900#
            .gTotal2.Total2Title = "" : .gTotal2.Total2Start = #1/1/1900# : .gTotal2.Total2End = #1/1/1900#
            .gTotal3.Total3Title = "" : .gTotal3.Total3Start = #1/1/1900# : .gTotal3.Total3End = #1/1/1900#
            .gTotal4.Total4Title = "" : .gTotal4.Total4Start = #1/1/1900# : .gTotal4.Total4End = #1/1/1900#
        End With

        Try
            cn.ConnectionString = MC.Str.GetServerConnection()
            com = cn.CreateCommand()
            com.CommandText = "SELECT * FROM Ｔ＿基本情報"
            cn.Open()
            dr = com.ExecuteReader()
            '先頭行のみ使う
            If dr.Read() Then
                With gBaseInfo
                    ' Each column goes through a To* helper, so a DBNull becomes 0, False, "" or
                    ' 1900/01/01. A column name missing from the table makes the reader's indexer
                    ' throw and jumps to the Catch, which leaves every later field in this block
                    ' unassigned.
                    .gMaxRentalCount.MaxRental_Sta = ToInt(dr("最大貸出可能冊数(職員）"))
                    .gMaxRentalCount.MaxRental_Stu = ToInt(dr("最大貸出可能冊数(生徒）"))
                    .gIndiviRentalPeriod.IndRenPer_Sta = ToInt(dr("個人貸出期間(職員）"))
                    .gIndiviRentalPeriod.IndRenPer_Stu = ToInt(dr("個人貸出期間(生徒）"))
                    .ClassRentalPeriod = ToInt(dr("クラス貸出期間"))
                    .gMaxRentalCountFlag.MaxRentalCountFlag_Sta = ToInt(dr("最大貸出可能冊数フラグ(職員）"))
                    .gMaxRentalCountFlag.MaxRentalCountFlag_Stu = ToInt(dr("最大貸出可能冊数フラグ(生徒）"))
                    .gRentlPeriodFlag.RentalPeriodFlag_Sta = ToInt(dr("個人貸出期間フラグ(職員）"))
                    .gRentlPeriodFlag.RentalPeriodFlag_Stu = ToInt(dr("個人貸出期間フラグ(生徒）"))
                    .ClassRentalPeriodFlag = ToInt(dr("クラス貸出期間フラグ"))
                    .RentalPeriodElongation = ToInt(dr("貸出期間延長"))
                    .RentalPeriodFlag = ToBool(dr("貸出期間延長チェック"))
                    .NotToBeTakenOutFlag = ToBool(dr("帯出禁止フラグ"))
                    .Information_Protect = ToBool(dr("情報保護"))
                    .RentalResultsIndication = ToInt(dr("貸出実績表示"))
                    .BookStartNo = ToDbl(dr("蔵書スタート番号"))
                    .BookEndNo = ToDbl(dr("蔵書エンド番号"))
                    .StudentStartNo = ToDbl(dr("生徒スタート番号"))
                    .StudentEndNo = ToDbl(dr("生徒エンド番号"))
                    .ReserveIndication = ToInt(dr("予約表示"))
                    .ReserveIndicationFlag = ToBool(dr("予約表示フラグ"))
                    .ReturntoRental = ToBool(dr("返却日貸出"))
                    .AutoReturn = ToBool(dr("自動返却貸出"))
                    .gTotal1.Total1Title = ToStr(dr("集計名1"))
                    .gTotal1.Total1Start = ToDate(dr("集計スタート1"))
                    .gTotal1.Total1End = ToDate(dr("集計エンド1"))
                    .gTotal2.Total2Title = ToStr(dr("集計名2"))
                    .gTotal2.Total2Start = ToDate(dr("集計スタート2"))
                    .gTotal2.Total2End = ToDate(dr("集計エンド2"))
                    .gTotal3.Total3Title = ToStr(dr("集計名3"))
                    .gTotal3.Total3Start = ToDate(dr("集計スタート3"))
                    .gTotal3.Total3End = ToDate(dr("集計エンド3"))
                    .gTotal4.Total4Title = ToStr(dr("集計名4"))
                    .gTotal4.Total4Start = ToDate(dr("集計スタート4"))
                    .gTotal4.Total4End = ToDate(dr("集計エンド4"))
                    .ClearTime = ToInt(dr("貸出返却画面クリア時間"))
                    '予約者名表示は項目のある基本情報だけが持つ(ない場合は表示する)
                    For i As Integer = 0 To dr.FieldCount - 1
                        If dr.GetName(i) = "予約者名表示" Then
                            .ReserveIndication_Name = ToBool(dr(i))
                        End If
                    Next
                End With
            End If
            ' The reader has to be closed before the same command and connection run the second
            ' query, because a connection takes only one open reader at a time.
            dr.Close()

            '媒体種別マスタに期間か冊数の設定があれば、媒体ごとに制限する
            com.CommandText = "SELECT COUNT(*) AS 設定数 FROM Ｔ＿媒体種別マスタ " & _
                              "WHERE ISNULL(期間職員,0)>0 OR ISNULL(冊数職員,0)>0 OR ISNULL(期間生徒,0)>0 OR ISNULL(冊数生徒,0)>0"
            dr = com.ExecuteReader()
            If dr.Read() Then
                ' ISNULL turns NULL settings into 0. For example, a row with 期間職員 NULL and 冊数生徒 3
                ' is counted, while a row whose four columns are all NULL or 0 is not. One counted
                ' row is enough to make Mediumcheck True.
                gBaseInfo.Mediumcheck = (ToInt(dr("設定数")) > 0)
            End If
            dr.Close()

        Catch ex As Exception
            '接続できないときは frm_01_Main の Load が知らせるので、ここではログに残すだけ
            Dim SR As System.IO.StreamWriter
            Dim message As String = vbCrLf & vbCrLf & Now & ":" & ex.ToString() & " :GetBaseinfo"
            ' The log is opened in append mode (True) in the system's default ANSI encoding, in
            ' SPJr_ERR.txt next to the executable. Each entry starts with two blank lines and ends
            ' with the method name.
            SR = New System.IO.StreamWriter(Application.StartupPath & "\" & "SPJr_ERR.txt", True, System.Text.Encoding.Default)
            SR.Write(message)
            SR.Close()
        Finally
            ' dr stays Nothing if ExecuteReader never ran, so it is checked before Close. The
            ' connection is closed on both the success path and the error path.
            If dr IsNot Nothing AndAlso Not dr.IsClosed Then
                dr.Close()
            End If
            If cn.State <> ConnectionState.Closed Then
                cn.Close()
            End If
        End Try
    End Sub

    Private Function ToInt(ByVal value As Object) As Integer
        If IsDBNull(value) Then
            Return 0
        End If
        ' CInt rounds to even, so 2.5 becomes 2. A non-numeric string throws, and GetBaseinfo's
        ' Catch handles it.
        Return CInt(value)
    End Function

    Private Function ToDbl(ByVal value As Object) As Double
        If IsDBNull(value) Then
            Return 0
        End If
        Return CDbl(value)
    End Function

    Private Function ToBool(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        End If
        Return CBool(value)
    End Function

    Private Function ToStr(ByVal value As Object) As String
        If IsDBNull(value) Then
            Return ""
        End If
        Return CStr(value)
    End Function

    '未設定の日付は 1900/01/01
    Private Function ToDate(ByVal value As Object) As Date
        ' Text that is not a date returns the 1900/01/01 placeholder instead of throwing. .Date
        ' drops the time part, so a value at 15:30 becomes midnight of the same day.
        If IsDBNull(value) OrElse Not IsDate(value) Then
            Return #1/1/1900#
        End If
        Return CDate(value).Date
    End Function

End Class
