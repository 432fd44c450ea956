' On load, reads a print-settings XML file and fills a spreadsheet-template report with a map
' image and student details for each MAP2 entry, then shows the report in the viewer. School_Mode
' chooses the template and the window title, and decides whether the second name value may replace
' the name. Values read for each entry go into form-level fields that the rest of that entry's
' steps read. Report.Start and File run once per entry, while Page.End and Report.End run once
' after both loops, before the document is given to the viewer.
Imports System.Xml
Imports AdvanceSoftware.VBReport7.Xls
Imports AdvanceSoftware.VBReport7

Public Class frm_05_Map_Print1
    Dim drawing As AdvanceSoftware.VBReport7.Xls.Drawing
    ''' <summary>
    ''' Filled from School_Mode by implicit conversion: 0 picks Jｒ.xls and the hiragana title, any
    ''' other value picks Jｒ2.xls, and only 1 writes the name without the fallback check.
    ''' </summary>
    Dim Txt_School_Mode As Integer
    ''' <summary>
    ''' Kept as text. The Select Case below compares it with the integer cases, so "5" and " 5" both
    ''' match Case 5, and a non-numeric value throws.
    ''' </summary>
    Dim txt_WK_Point As String
    Dim txt_WK_Kaisu As String
    Dim lbl_Gakunen As String
    Dim lbl_Class As String
    Dim lbl_Name As String
    Dim lbl_NameKana As String
    Dim txt_Count As String
    Dim txt_WorldCount As String

    Private Sub frm_05_Map_Print1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Dim XMLDOC As New System.Xml.XmlDocument
        ' With no resolver, external resources referenced by the XML are not fetched while
        ' loading.
        XMLDOC.XmlResolver = Nothing

        ViewerControl1.Clear()
        XMLDOC.Load(Application.StartupPath & "\Database\Map_Print.xml ")
        ' If the file has no MAP element, neither loop runs and Txt_School_Mode keeps its default
        ' of 0.
        Dim XMLNODES1 As XmlNodeList = XMLDOC.SelectNodes("/MAP")
        Dim XMLNODES2 As XmlNodeList
        Dim XMLNODE1 As XmlNode
        Dim XMLNODE2 As XmlNode

        '学校モード
        For Each XMLNODE1 In XMLNODES1
            Txt_School_Mode = XMLNODE1.SelectSingleNode("./School_Mode").InnerText

            ' Selects from the document root, not relative to XMLNODE1, so every MAP node walks
            ' every MAP2 entry in the file.
            XMLNODES2 = XMLDOC.SelectNodes("/MAP/MAP2")
            For Each XMLNODE2 In XMLNODES2

                ' SelectSingleNode returns Nothing for a missing element, so any absent child
                ' makes the InnerText read throw NullReferenceException.
                txt_WK_Point = XMLNODE2.SelectSingleNode("./map_image").InnerText
                lbl_Gakunen = XMLNODE2.SelectSingleNode("./学年").InnerText
                lbl_Class = XMLNODE2.SelectSingleNode("./クラス").InnerText
                lbl_Name = XMLNODE2.SelectSingleNode("./生徒氏名1").InnerText
                lbl_NameKana = XMLNODE2.SelectSingleNode("./生徒氏名1").InnerText
                txt_WorldCount = XMLNODE2.SelectSingleNode("./周目").InnerText
                txt_Count = XMLNODE2.SelectSingleNode("./冊数").InnerText

                ' FileName must be set before Report.Start and File run, so the template choice is
                ' repeated for each entry.
                If Txt_School_Mode = 0 Then
                    XlsReport1.FileName = Application.StartupPath & "\Report\Jｒ.xls"
                Else
                    XlsReport1.FileName = Application.StartupPath & "\Report\Jｒ2.xls"
                End If
                XlsReport1.ScaleMode = ScaleMode.ViewerControlFontPixel

                XlsReport1.Report.Start()
                XlsReport1.Report.File()

                'XLSファイル中のシート名を変えて出力できます。
                Select Case txt_WK_Point
                    ' Each case picks the sheet named by its number and places the matching map
                    ' image over A14:U37. A value outside 0 to 20 matches no case, so no page is
                    ' started and no image is added, yet the cell writes below still run.
                    Case 1
                        XlsReport1.Page.Start("世界旅行1", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map01.jpg", 0, 0, 0, 0)
                    Case 2
                        XlsReport1.Page.Start("世界旅行2", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map02.jpg", 0, 0, 0, 0)
                    Case 3
                        XlsReport1.Page.Start("世界旅行3", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map03.jpg", 0, 0, 0, 0)
                    Case 4
                        XlsReport1.Page.Start("世界旅行4", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map04.jpg", 0, 0, 0, 0)
                    Case 5
                        XlsReport1.Page.Start("世界旅行5", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map05.jpg", 0, 0, 0, 0)
                    Case 6
                        XlsReport1.Page.Start("世界旅行6", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map06.jpg", 0, 0, 0, 0)
                    Case 7
                        XlsReport1.Page.Start("世界旅行7", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map07.jpg", 0, 0, 0, 0)
                    Case 8
                        XlsReport1.Page.Start("世界旅行8", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map08.jpg", 0, 0, 0, 0)
                    Case 9
                        XlsReport1.Page.Start("世界旅行9", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map09.jpg", 0, 0, 0, 0)
                    Case 10
                        XlsReport1.Page.Start("世界旅行10", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map10.jpg", 0, 0, 0, 0)
                    Case 11
                        XlsReport1.Page.Start("世界旅行11", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map11.jpg", 0, 0, 0, 0)
                    Case 12
                        XlsReport1.Page.Start("世界旅行12", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map12.jpg", 0, 0, 0, 0)
                    Case 13
                        XlsReport1.Page.Start("世界旅行13", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map13.jpg", 0, 0, 0, 0)
                    Case 14
                        XlsReport1.Page.Start("世界旅行14", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map14.jpg", 0, 0, 0, 0)
                    Case 15
                        XlsReport1.Page.Start("世界旅行15", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map15.jpg", 0, 0, 0, 0)
                    Case 16
                        XlsReport1.Page.Start("世界旅行16", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map16.jpg", 0, 0, 0, 0)
                    Case 17
                        XlsReport1.Page.Start("世界旅行17", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map17.jpg", 0, 0, 0, 0)
                    Case 18
                        XlsReport1.Page.Start("世界旅行18", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map18.jpg", 0, 0, 0, 0)
                    Case 19
                        XlsReport1.Page.Start("世界旅行19", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map19.jpg", 0, 0, 0, 0)
                    ' Zero is grouped with 20. For example, map_image "0" selects sheet 世界旅行20 and
                    ' map20.jpg.
                    Case 20, 0
                        XlsReport1.Page.Start("世界旅行20", "1")
                        XlsReport1.Cell("A14:U37").Drawing.AddImage(Application.StartupPath + "\Report\map20.jpg", 0, 0, 0, 0)

                End Select

                '日付
                XlsReport1.Cell("**日付").Value = main.MC.Str.GetWareki(Now)
                ' The congratulations text is read straight from the node rather than kept in a
                ' field.
                XlsReport1.Cell("**おめでとう").Value = XMLNODE2.SelectSingleNode("./おめでとう").InnerText
                XlsReport1.Cell("**学年").Value = lbl_Gakunen
                XlsReport1.Cell("**クラス").Value = lbl_Class
                ' Mode 1 writes lbl_Name directly. Any other mode uses lbl_NameKana and falls back
                ' to lbl_Name only when lbl_NameKana is empty.
                If Txt_School_Mode = 1 Then
                    XlsReport1.Cell("**生徒氏名1").Value = lbl_Name
                Else
                    If lbl_NameKana = "" Then
                        XlsReport1.Cell("**生徒氏名1").Value = lbl_Name
                    Else
                        XlsReport1.Cell("**生徒氏名1").Value = lbl_NameKana
                    End If
                End If
                XlsReport1.Cell("**冊数").Value = txt_Count
                XlsReport1.Cell("**周目").Value = txt_WorldCount
            Next
        Next

        ' Reads the mode left by the last MAP node, so with no MAP nodes the default 0 gives the
        ' hiragana title.
        If Txt_School_Mode = 0 Then
            Me.Text = "せかいぼうけんりょこう"
        Else
            Me.Text = "世界冒険旅行"
        End If

        ' Runs once after both loops, even when no entry was processed.
        XlsReport1.Page.End()
        XlsReport1.Report.End()
        ViewerControl1.ViewZoom = 100
        ' The zoom is set first, and then the finished report document is handed to the viewer for
        ' display.
        ViewerControl1.Document = XlsReport1.Document

    End Sub
End Class
