Partial Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents M_Bw As M_Button.M_Button
    Friend WithEvents M_Bj As M_Button.M_Button
    Friend WithEvents M_Bx As M_Button.M_Button
    Friend WithEvents M_Bk As M_Button.M_Button
    Friend WithEvents M_By As M_Button.M_Button
    Friend WithEvents M_Bl As M_Button.M_Button
    Friend WithEvents M_Bz As M_Button.M_Button
    Friend WithEvents M_Bm As M_Button.M_Button
    Friend WithEvents txt_Tyosyameir As System.Windows.Forms.TextBox
    Friend WithEvents txt_Naiyou As System.Windows.Forms.TextBox
    Friend WithEvents pl_name As System.Windows.Forms.Panel
    Friend WithEvents pl_Author As System.Windows.Forms.Panel
    Friend WithEvents pl_Content As System.Windows.Forms.Panel
    Friend WithEvents M_Button51 As M_Button.M_Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txt_Syomei As System.Windows.Forms.TextBox
    Friend WithEvents grp_Search As System.Windows.Forms.GroupBox
    Friend WithEvents but_search As M_Button.M_Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Grid_Search As System.Windows.Forms.DataGrid
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cob_Narabi1 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_Narabi2 As System.Windows.Forms.ComboBox
    Friend WithEvents cob_Narabi3 As System.Windows.Forms.ComboBox
    Friend WithEvents but_Decision As M_Button.M_Button
    Friend WithEvents pl_Keyword As System.Windows.Forms.Panel
    Friend WithEvents txt_KeyWord As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents M_B013 As M_Button.M_Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
End Class
