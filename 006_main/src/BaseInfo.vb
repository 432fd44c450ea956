Option Explicit On

''' <summary>
''' 基本情報(Ｔ＿基本情報・Ｔ＿媒体種別マスタ)の貸出設定
''' </summary>
''' <remarks>clsCommon.GetBaseinfo で作られ、frm_01_Main から各画面へ渡される</remarks>
Public Class BaseInfo
    ''' <summary>最大貸出可能冊数(生徒・職員)</summary>
    Public gMaxRentalCount As MaxRental
    ''' <summary>個人貸出期間(生徒・職員)の日数</summary>
    Public gIndiviRentalPeriod As IndiviRentalPeriod
    ''' <summary>最大貸出可能冊数フラグ(clsMaxRentalCountFlag の値)</summary>
    Public gMaxRentalCountFlag As MaxRentlCountFlag
    ''' <summary>個人貸出期間フラグ(0:何もしない 1:メッセージ 2:貸出不可)</summary>
    Public gRentlPeriodFlag As RentalPeriodFlag
    ''' <summary>クラス貸出期間の日数</summary>
    Public ClassRentalPeriod As Integer
    ''' <summary>クラス貸出期間フラグ(0:何もしない 1:メッセージ 2:貸出不可)</summary>
    Public ClassRentalPeriodFlag As Integer
    ''' <summary>貸出期間延長の日数</summary>
    Public RentalPeriodElongation As Integer
    ''' <summary>貸出期間延長チェック(延長できるか)</summary>
    Public RentalPeriodFlag As Boolean
    ''' <summary>帯出禁止フラグ(帯出禁止の資料を貸し出さない)</summary>
    Public NotToBeTakenOutFlag As Boolean
    ''' <summary>情報保護(利用者の情報を隠す)</summary>
    Public Information_Protect As Boolean
    ''' <summary>貸出実績表示</summary>
    Public RentalResultsIndication As Integer
    ''' <summary>蔵書スタート番号</summary>
    Public BookStartNo As Double
    ''' <summary>蔵書エンド番号</summary>
    Public BookEndNo As Double
    ''' <summary>生徒スタート番号</summary>
    Public StudentStartNo As Double
    ''' <summary>生徒エンド番号</summary>
    Public StudentEndNo As Double
    ''' <summary>予約表示</summary>
    Public ReserveIndication As Integer
    ''' <summary>予約表示フラグ</summary>
    Public ReserveIndicationFlag As Boolean
    ''' <summary>予約者名表示</summary>
    Public ReserveIndication_Name As Boolean = True
    ''' <summary>返却日貸出</summary>
    Public ReturntoRental As Boolean
    ''' <summary>自動返却貸出</summary>
    Public AutoReturn As Boolean
    ''' <summary>集計期間1～4(未設定の日付は1900/01/01)</summary>
    Public gTotal1 As Total1
    ''' <summary>
    ''' gTotal2 to gTotal4 fall under the same 集計期間 summary given for gTotal1, so each of the four
    ''' holds one period.
    ''' </summary>
    Public gTotal2 As Total2
    Public gTotal3 As Total3
    Public gTotal4 As Total4
    ''' <summary>貸出返却画面クリア時間(ミリ秒)</summary>
    Public ClearTime As Integer
    ''' <summary>媒体種別ごとの制限あり(媒体種別マスタに期間・冊数の設定がある)</summary>
    Public Mediumcheck As Boolean
End Class
