' Holds the fixed Japanese message texts and button captions for the lending, return, cancellation
' and reservation-list screens, plus structures that carry settings. These cover lending periods,
' lending limits and their check flags, each split into staff and student fields, seven close-day
' strings and one for batch registration, and four reporting periods of title, start and end. None
' of these members has logic. Because they are structures, assigning one to another variable
' copies all of its fields. The Date fields in the Total structures are value types, so an unset
' one holds 0001-01-01 midnight rather than null.
Option Explicit On 
Option Strict On

''' <summary>
''' Module members are visible across the project without qualification. Several constants share the
''' same text under different names: Msg_Reservation_Book and ErrMsg_Reservation,
''' ErrMsg_NotGuestData and ErrMsg_No_Guest, and Msg_MaxDisplayCount and Msg_Rental1. They are
''' independent, so changing one leaves its twin unchanged. The 40 in the display-count messages
''' exists only inside the text and is not bound to any value here. Two regions carry the same name
''' Form貸出取消_エラーメッセージ, which has no effect on compilation.
''' </summary>
Module moduleConst

#Region "Form取出返却_メッセージ"
    ''' <summary>この資料は、予約されています。</summary>
    ''' <remarks></remarks>
    Public Const Msg_Reservation_Book As String = "この資料は、予約されています。"
    ''' <summary>※返却処理済貸出データは40件のみ表示されます。</summary>
    ''' <remarks></remarks>
    Public Const Msg_MaxDisplayCount As String = "※返却処理済貸出データは40件のみ表示されます。"
#End Region

#Region "Form実行_メッセージ"
    ''' <summary>このバーコードは、利用者番号・資料登録番号にありません。</summary>
    ''' <remarks></remarks>
    Public Const Msg_Err_Barcode As String = "このバーコードは、利用者番号・資料登録番号にありません。"
    ''' <summary>除籍資料のため、貸し出せません。</summary>
    ''' <remarks></remarks>
    Public Const Msg_Removing_Book As String = "除籍資料のため、貸し出せません。"
    ''' <summary>不明資料のため、貸し出せません。</summary>
    ''' <remarks></remarks>
    Public Const Msg_Uncertainty_Book As String = "不明資料のため、貸し出せません。"
    ''' <summary>返却処理を行います。</summary>
    ''' <remarks></remarks>
    Public Const Msg_Return_processing As String = "返却処理を行います。"
    ''' <summary>この資料の返却処理ができていないため、貸出すことができません。</summary>
    ''' <remarks></remarks>
    Public Const Msg_Return_No_processing As String = "この資料の返却処理ができていないため、貸出すことができません。"
    ''' <summary>※返却処理済貸出データは40件のみ表示されます。</summary>
    ''' <remarks></remarks>
    Public Const Msg_Rental1 As String = "※返却処理済貸出データは40件のみ表示されます。"
#End Region

#Region "Form貸出取消_エラーメッセージ"
    ''' <summary>"入力エラー"</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_inputErr As String = "入力エラー"
    ''' <summary>今日返却された資料を貸し出す事は出来ません。"</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_TodayReturn As String = "今日返却された資料を貸し出す事は出来ません。"
    ''' <summary>該当する資料がありません。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_NotBookData As String = "該当する資料がありません。"
    ''' <summary>資料では数値を入力してください。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_NotBookNo As String = "資料では数値を入力してください。"

#End Region

#Region "Form貸出_メッセージ"
    ''' <summary>入力形式が違います。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_input_different As String = "入力形式が違います。"
    ''' <summary>この資料は、予約されています。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_Reservation As String = "この資料は、予約されています。"
    ''' <summary>該当する利用者がいません。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_NotGuestData As String = "該当する利用者がいません。"
#End Region

#Region "Form貸出_エラーメッセージ"
    ''' <summary>この資料は帯出禁止ですので、貸し出せません。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_Taking_Out_Prohibition As String = "この資料は帯出禁止ですので、貸し出せません。"
    ''' <summary>該当する利用者がいません。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_No_Guest As String = "該当する利用者がいません。"
#End Region

#Region "Form予約一覧_エラーメッセージ"
    ''' <summary>貸出履歴の表示が出来ませんでした。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_No_RentalHis As String = "貸出履歴の表示が出来ませんでした。"
#End Region

#Region "Form貸出取消_エラーメッセージ"
    ''' <summary>読まれたバーコードの資料は貸し出されていません。</summary>
    ''' <remarks></remarks>
    Public Const ErrMsg_No_Rental As String = "読まれたバーコードの資料は貸し出されていません。"
#End Region

#Region "共通ボタンテキスト"
    ''' <summary>
    ''' The three-character captions here hold a full-width space between two characters, which
    ''' brings them close to the width of the four-character captions below; removing or replacing
    ''' that space changes how wide the caption sits on its button.
    ''' </summary>
    Public Const butText_Rental As String = "貸　出"
    Public Const butText_Return As String = "返　却"
    Public Const butText_Reservation As String = "予　約"
    ''' <summary>
    ''' Captions from here down have no padding, and their lengths range from two to five
    ''' characters.
    ''' </summary>
    Public Const butText_Cancel As String = "直前取消"
    Public Const butText_Expected_change As String = "予定日変更"
    Public Const butText_Class_Rental As String = "クラス貸出"
    ''' <summary>
    ''' At five characters, this is the longest caption in the region.
    ''' </summary>
    Public Const butText_Disply_Clear As String = "画面クリア"
    Public Const butText_Close As String = "終了"
#End Region
End Module

#Region "クラスは、このあたりに作る可"

#Region "貸出個人期間     clsIndiviRentalPeriod"
' ''' <summary>クラス定義</summary>
' ''' <remarks>clsIndiviRentalPeriod(IndiviRentalPeriod)
' '''             clsIndiviRentalPeriod.IndRenPer_Sta')
' '''             clsIndiviRentalPeriod.IndRenPer_Stu')
' ''' </remarks>
Public Structure IndiviRentalPeriod
    ''' <summary>教職員用個人貸出期間</summary>
    Public IndRenPer_Sta As Integer

    ''' <summary>生徒用個人貸出期間</summary>
    Public IndRenPer_Stu As Integer
End Structure
#End Region

#Region "休館日     clsCloseDay"
''' <summary>
''' クラス定義
''' </summary>
''' <remarks>clsCloseDay(CloseDay)</remarks>
Public Structure CloseDay
    ''' <summary>休館日(NULL可)</summary>
    Public CloseDay1 As String
    ''' <summary>休館日(NULL可)</summary>
    Public CloseDay2 As String
    ''' <summary>休館日(NULL可)</summary>
    Public CloseDay3 As String
    ''' <summary>休館日(NULL可)</summary>
    Public CloseDay4 As String
    ''' <summary>休館日(NULL可)</summary>
    Public CloseDay5 As String
    ''' <summary>休館日(NULL可)</summary>
    Public CloseDay6 As String
    ''' <summary>休館日(NULL可)</summary>
    Public CloseDay7 As String
    ''' <summary>一括登録用休館日</summary>
    Public CloseDay10 As String
End Structure
#End Region

#Region "貸出冊数     clsMaxRental"
''' <summary>
''' クラス定義
''' </summary>
''' <remarks>clsMaxRental(MaxRental)</remarks>
Public Structure MaxRental
    ''' <summary>教職員用貸出冊数</summary>
    Public MaxRental_Sta As Integer
    ''' <summary>生徒用貸出冊数</summary>
    Public MaxRental_Stu As Integer
End Structure
#End Region

#Region "貸出冊数チェックフラグ     clsMaxRentalCountFlag"
''' <summary>
''' クラス定義
''' </summary>
''' <remarks>clsMaxRentalCountFlag(MaxRentlCountFlag)</remarks>
Public Structure MaxRentlCountFlag
    ''' <summary>教職員用貸出冊数チェックフラグ</summary>
    Public MaxRentalCountFlag_Sta As Integer
    ''' <summary>生徒用貸出冊数チェックフラグ</summary>
    Public MaxRentalCountFlag_Stu As Integer
End Structure
#End Region

#Region "貸出期間     clsRentalPeriod"
''' <summary>
''' クラス定義
''' </summary>
''' <remarks>clsRentalPeriod(RentalPeriod)</remarks>
Public Structure RentalPeriodFlag
    ''' <summary>教職員用貸出チェックフラグ</summary>
    Public RentalPeriodFlag_Sta As Integer

    ''' <summary>生徒用貸出チェックフラグ</summary>
    Public RentalPeriodFlag_Stu As Integer
End Structure

#End Region

#Region "集計期間1     clsTotal1"
''' <summary>
''' クラス定義
''' </summary>
''' <remarks>clsTotal1(Total1)</remarks>
Public Structure Total1
    ''' <summary>集計期間1のタイトル(NULL可)</summary>
    Public Total1Title As String
    ''' <summary>集計期間1の開始日(NULL可)</summary>
    Public Total1Start As Date
    ''' <summary>集計期間1の終了日(NULL可)</summary>
    Public Total1End As Date
End Structure
#End Region

#Region "集計期間2     clsTotal2"
''' <summary>
''' クラス定義
''' </summary>
''' <remarks>clsTotal2(Total2)</remarks>
Public Structure Total2
    ''' <summary>集計期間2のタイトル(NULL可)</summary>
    Public Total2Title As String
    ''' <summary>集計期間2の開始日(NULL可)</summary>
    Public Total2Start As Date
    ''' <summary>集計期間2の終了日(NULL可)</summary>
    Public Total2End As Date
End Structure
#End Region

#Region "集計期間3     clsTotal3"
''' <summary>
''' クラス定義
''' </summary>
''' <remarks>clsTotal3(Total3)</remarks>
Public Structure Total3
    ''' <summary>集計期間3のタイトル(NULL可)</summary>
    Public Total3Title As String
    ''' <summary>集計期間3の開始日(NULL可)</summary>
    Public Total3Start As Date
    ''' <summary>集計期間3の終了日(NULL可)</summary>
    Public Total3End As Date
End Structure
#End Region

#Region "集計期間4     clsTotal4"
''' <summary>
''' クラス定義
''' </summary>
''' <remarks>clsTotal4(Total4)</remarks>
Public Structure Total4
    ''' <summary>集計期間4のタイトル(NULL可)</summary>
    Public Total4Title As String
    ''' <summary>集計期間4の開始日(NULL可)</summary>
    Public Total4Start As Date
    ''' <summary>集計期間4の終了日(NULL可)</summary>
    Public Total4End As Date
End Structure
#End Region

#End Region
