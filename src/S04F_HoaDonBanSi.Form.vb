' Drives an invoice form built on Template_4. Each of the three constructors wires up the shared
' data connection, security object, catalog helper, counter, two search helpers and five empty
' DataTables, and fixes the form mode. Load runs Setupform and the security control setup, then
' picks NewMode or ReadOnlyMode from that mode, so the mode must be set before the form is shown.
' Function keys F2, F3, F4, F5 and F9 are routed to the matching toolbar button handlers, and F2
' puts the form into EditMode. The layout of grid g is saved under a fixed key when the base form
' raises aaSaveFormatGrids.
Imports S00_DanhMuc.S00C_DanhMuc
Imports S07_KhuyenMai.S07C_KhuyenMai
Imports System.Data
Imports sys_COUNTER.sys_cCounter
Imports sys_Utility.sys_Utility
Imports sys_Utility.ReadAndWriteFile
Imports S04_BanHang.S04C_BanHang_DanhMuc
Imports sys_ConData.libNumber
Imports sys_Utility.FormSearch


Partial Public Class S04F_HoaDonBanSi
    Inherits sys_InheritsForm.Template_4

    Public WithEvents btnF3 As System.Windows.Forms.Button
    Public WithEvents btnF2 As System.Windows.Forms.Button
    Public WithEvents btnF4 As System.Windows.Forms.Button
    Public WithEvents btnF5 As System.Windows.Forms.Button
    Public WithEvents btnF9 As System.Windows.Forms.Button
    Public WithEvents btnTimHD As System.Windows.Forms.Button


    ''' <summary>
    ''' Holds the ID of the invoice to open; it stays empty for a new invoice and is set from ID1
    ''' only by the read-only constructor.
    ''' </summary>
    Dim strID1 As String = ""


#Region "Bien toan cuc"

    Dim isChooseFirst As Boolean = False
    ''' <summary>
    ''' Every constructor assigns both search helpers, so the New initializer on sfKho is replaced
    ''' before Load runs.
    ''' </summary>
    Public WithEvents sf As sys_Utility.FormSearch
    Public WithEvents sfKho As New sys_Utility.FormSearch
    Dim isChooseFirstKho As Boolean = False
    Dim sdCT As Boolean = False
    Dim maCT As String = ""
    Dim f_InHoaDon As Boolean = False
#End Region

    ''' <summary>
    ''' Builds its own sys_ConData and hands it to the security object, catalog helper and counter,
    ''' passing whatever strUser and lg hold at this point as user and language.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        obj = New sys_ConData.sys_ConData
        sec = New sg_Sercurity.sg_Sercurity(obj, strUser, "v")
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, lg)
        dtInfo = New DataTable
        dtItem = New DataTable
        dtHangHoa = New DataTable
        dtKhoHang = New DataTable
        dtKhoMacDinh = New DataTable
        fCT = New sys_COUNTER.sys_cCounter(obj)
        mode = sys_InheritsForm.CStatus_Form.Status_Form.AddNew
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
    End Sub

    ''' <summary>
    ''' Opens an empty form for a new invoice: mode AddNew and no invoice ID.
    ''' </summary>
    Public Sub New(ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        obj = objData
        sec = objSec
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, strLang)
        lg = strLang
        strUser = User
        mode = sys_InheritsForm.CStatus_Form.Status_Form.AddNew
        strID1 = ""
        ' Unlike the parameterless constructor, this one creates the counter without the
        ' connection object.
        fCT = New sys_COUNTER.sys_cCounter()
        dtInfo = New DataTable
        dtItem = New DataTable
        dtHangHoa = New DataTable
        dtKhoHang = New DataTable
        dtKhoMacDinh = New DataTable
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
    End Sub

    ''' <summary>
    ''' ID1 identifies an existing invoice. Mode ReadOnly makes Load open it read-only.
    ''' </summary>
    Public Sub New(ByVal ID1 As String, ByVal objData As sys_ConData.sys_ConData, ByVal objSec As sg_Sercurity.sg_Sercurity, ByVal strLang As String, ByVal User As String)
        InitializeComponent()
        strID1 = ID1
        obj = objData
        sec = objSec
        objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(obj, strLang)
        lg = strLang
        strUser = User
        mode = sys_InheritsForm.CStatus_Form.Status_Form.ReadOnly
        fCT = New sys_COUNTER.sys_cCounter()
        dtInfo = New DataTable
        dtItem = New DataTable
        dtHangHoa = New DataTable
        dtKhoHang = New DataTable
        dtKhoMacDinh = New DataTable
        sf = New sys_Utility.FormSearch
        sfKho = New sys_Utility.FormSearch
    End Sub

    Private Sub S04F_HoaDonBanSi_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids

        ' The key "S04F_HoaDonBanSi.g" ties the saved layout of grid g to this form, and changing
        ' it stores layouts under a different key.
        sys_Utility.sys_Utility.SaveFormatGrid(g, "S04F_HoaDonBanSi.g", obj)
    End Sub

#Region "Su kien tu form"
    Private Sub S04F_HoaDonBanSi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

            ' Setupform and aaSet_Control run before the mode branch, so the mode methods start
            ' from a form that has already been set up and secured.
            Setupform(0)
            'Thiết lập ngôn ngữ và phân quyền 
            sec.aaSet_Control(Me, lg)

            ' Any mode other than AddNew or ReadOnly skips both branches and leaves the form as
            ' Setupform and aaSet_Control left it.
            If mode = sys_InheritsForm.CStatus_Form.Status_Form.AddNew Then
                NewMode()
            ElseIf mode = sys_InheritsForm.CStatus_Form.Status_Form.ReadOnly Then
                ReadOnlyMode()
            End If

        Catch ex As Exception
            ' Any exception during setup or mode selection shows its message and then closes the
            ' form.
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    Private Sub MyForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' A key is forwarded only when its button is both enabled and visible, so shortcuts follow
        ' the button state, and the handlers get Nothing for sender and e.
        If e.KeyCode = Keys.F2 Then
            If btnF2.Enabled And btnF2.Visible Then
                Call btnF2_Click(Nothing, Nothing)
            End If
        End If

        If e.KeyCode = Keys.F3 Then
            If btnF3.Enabled And btnF3.Visible Then
                Call btnF3_Click(Nothing, Nothing)
            End If
        End If

        If e.KeyCode = Keys.F4 Then
            If btnF4.Enabled And btnF4.Visible Then
                ' Focus moves to the button first, so the control that had focus loses it before
                ' the handler runs.
                btnF4.Focus()
                Call btnF4_Click(Nothing, Nothing)
            End If
        End If
        If e.KeyCode = Keys.F5 Then
            If btnF5.Enabled And btnF5.Visible Then
                Call btnF5_Click(Nothing, Nothing)
            End If
        End If

        If e.KeyCode = Keys.F9 Then
            If btnF9.Enabled And btnF9.Visible Then
                Call btnF9_Click(Nothing, Nothing)
            End If
        End If
    End Sub

#Region "Xu ly tren toolbar"

    Private Sub btnF2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnF2.Click
        ' The F2 key and a click on the button both end up here.
        EditMode()
    End Sub

#End Region

#End Region

End Class
