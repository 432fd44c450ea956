' Defines two record structures for this form: Rec_Search pairs a search field, its From/To range
' and a join operator with per-column text values, and Rec_SearchData holds the columns of one
' result row.
Partial Public Class frm_14_Search
    Inherits System.Windows.Forms.Form

#Region "レコード定義"

    ''' <summary>
    ''' Friend limits this structure to the assembly, while Rec_SearchData is Public.
    ''' </summary>
    Friend Structure Rec_Search
        Dim SearchItemName As String     '検索急フィールド 
        Dim SearchItemFrom As String     '検索急条件   From 
        Dim SearchItemTo As String     '検索急条件   To 

        Dim SearchItemJoin As String     'AndOR 演算子 

        Dim Syomei As String
        Dim Tyosyamei As String
        Dim Sousyomei As String
        Dim Bunrui As String
        Dim Naiyou As String
        Dim Hokan As String

    End Structure
    Public Structure Rec_SearchData
        ''' <summary>
        ''' TourokuNO is a Double but ID is an Integer.
        ''' </summary>
        Dim TourokuNO As Double
        Dim ID As Integer
        Dim Syomei As String
        Dim SyomeiKana As String
        Dim Tyosyamei As String
        Dim TyosyameiKana As String
        Dim Sousyomei As String
        Dim SousyomeiKana As String
        Dim Syuppan As String
        Dim Hokan As String
        Dim Naiyou As String
        Dim Seikyu As String
        Dim Bunrui As String
        Dim Bunrui_S As String
        Dim Kasidasi_F As String
    End Structure


#End Region


End Class
