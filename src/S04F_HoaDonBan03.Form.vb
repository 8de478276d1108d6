' Runs a sales invoice form built on Template_4 with item, return, dish and table grids. Both
' constructors build one sys_ConData connection in MdBanHang and create the counter, CTKM, sec and
' objDanhMuc helpers from it. Load then sets up the form and branches on mode into Newmode or
' EditMode. Function keys are routed to the matching buttons, the dish and table grids are grouped
' after each data refresh, and editing a quantity, price or CK cell in gItem recomputes that row
' and then the invoice totals through TinhTien.
Imports System.Drawing
Imports C1.Win.C1FlexGrid
Imports System.ComponentModel
Imports sys_Utility.sys_strUtility

Partial Public Class S04F_HoaDonBan03
    Inherits sys_InheritsForm.Template_4

#Region "Khai bao bien rieng"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The form always opens in AddNew, so Load takes the Newmode path unless mode is changed
        ' before the form is shown.
        mode = sys_InheritsForm.CStatus_Form.Status_Form.AddNew

        'Khởi tạo bộ kết nối dữ liệu
        MdBanHang.obj = New sys_ConData.sys_ConData()
        ' MdBanHang holds shared state, so a new form instance replaces the connection, language
        ' and user seen by all other code that reads MdBanHang.
        MdBanHang.lg = "v"

        ' MdBanHang.obj must exist before this line and the lines below, because each helper is
        ' built from that connection.
        counter = New sys_COUNTER.sys_cCounter(MdBanHang.obj)

        ' Without a user name argument, the security and catalog helpers are created for the fixed
        ' "admin" user.
        MdBanHang.strUser = "admin"
        CTKM = New S07_KhuyenMai.CKhuyenMai(MdBanHang.obj)
        sec = New sg_Sercurity.sg_Sercurity(MdBanHang.obj, MdBanHang.strUser, MdBanHang.lg)
        MdBanHang.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(MdBanHang.obj, MdBanHang.lg)
    End Sub

    Dim dtTinhGio1 As DataTable = New DataTable

    Public Sub New(ByVal UserName_ As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Khởi tạo bộ kết nối dữ liệu
        MdBanHang.obj = New sys_ConData.sys_ConData()
        mode = sys_InheritsForm.CStatus_Form.Status_Form.AddNew
        MdBanHang.lg = "v"

        ' The caller's user name is stored before sec is created, so security checks run for that
        ' user.
        MdBanHang.strUser = UserName_
        CTKM = New S07_KhuyenMai.CKhuyenMai(MdBanHang.obj)

        counter = New sys_COUNTER.sys_cCounter(MdBanHang.obj)
        sec = New sg_Sercurity.sg_Sercurity(MdBanHang.obj, MdBanHang.strUser, MdBanHang.lg)
        MdBanHang.objDanhMuc = New S00_DanhMuc.S00C_DanhMuc(MdBanHang.obj, MdBanHang.lg)
    End Sub
    Dim IsLoaded As Boolean = False
    Dim ID1 As String = ""
    Dim flagChonBanCodeName As Boolean = False
    Dim f_CT As Boolean = False
    Dim maCT As String = ""
    ''' <summary>
    ''' WithEvents lets this form handle events raised by these two child forms through Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents aaReloadChungTu As S04F_TachBill02
    Private WithEvents _aaRefreshKhachHang As S00_DanhMuc.S00F_KhachHang

#End Region

    Private Sub S04F_HoaDonBan_aaSaveFormatGrids(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.aaSaveFormatGrids

        sys_Utility.sys_Utility.SaveFormatGrid(gItem, "S04F_HoaDonBan.gItem")
        sys_Utility.sys_Utility.SaveFormatGrid(gReturn, "S04F_HoaDonBan.gReturn")
        sys_Utility.sys_Utility.SaveFormatGrid(gDish, "S04F_HoaDonBan.gDish")
    End Sub

    Private Sub S04F_HoaDonBan03_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Alt+F3 is handled first and exits, because the plain F3 check below also matches when
        ' Alt is held.
        If e.Alt And e.KeyCode = Keys.F3 Then
            txtDishID.Focus()
            Exit Sub
        End If
        If e.KeyCode = Keys.F3 AndAlso btnInCheBien.Visible And btnInCheBien.Enabled Then
            btnInCheBien.Focus()
            ' Click handlers are called directly with Nothing for sender and e, so they must not
            ' depend on either argument.
            btnInCheBien_Click(Nothing, Nothing)
        End If
        ' Each shortcut fires only when its button is both visible and enabled, so a hidden or
        ' disabled action cannot be reached by keyboard.
        If e.KeyCode = Keys.F5 AndAlso LnkRefresh.Visible And LnkRefresh.Enabled Then
            LnkRefresh.Focus()
            LnkRefresh_LinkClicked(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F8 AndAlso btnF8.Visible And btnF8.Enabled Then
            btnF8.Focus()
            btnF8_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F9 AndAlso btnF9.Visible And btnF9.Enabled Then
            btnF9.Focus()
            btnF9_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F4 AndAlso btnF4.Visible And btnF4.Enabled Then
            btnF4.Focus()
            btnF4_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F2 AndAlso btnMoRong.Visible And btnMoRong.Enabled Then
            btnMoRong.Focus()
            btnMoRong_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F6 AndAlso btnTheVip.Visible And btnTheVip.Enabled Then
            btnTheVip.Focus()
            btnTheVip_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F7 AndAlso btnKMai.Enabled And btnKMai.Visible Then
            btnKMai.Focus()
            btnKMai_Click(Nothing, Nothing)
        End If
        If e.KeyCode = Keys.F12 Then
            ' F12 clears the table picker and focuses it, ready for a new table entry.
            txtChonBan.aaText = ""
            txtChonBan.Focus()
        End If


    End Sub


    Private Sub S04F_HoaDonBan03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


            SetUpForm()

            ' Any mode other than AddNew or Edit skips both setup paths, leaving only SetUpForm
            ' applied.
            If mode = sys_InheritsForm.CStatus_Form.Status_Form.AddNew Then
                Me.Newmode()
            ElseIf mode = sys_InheritsForm.CStatus_Form.Status_Form.Edit Then
                Me.EditMode()
            End If
            lblUser.Text = "Người dùng: " & NVThuNgan

        Catch ex As Exception
            ' A failure anywhere in setup is reported in a message box, and the form stays open
            ' with whatever had loaded by then.
            MessageBox.Show("Không lấy được dữ liệu." & vbCrLf & ex.Message, _
                           "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
    End Sub
    Private Sub gDish_AfterDataRefresh(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles gDish.AfterDataRefresh
        Try

            Dim aggParam As String
            aggParam = "{0}"
            ' With AggregateEnum.None, no total is computed. The call only inserts level-0 node
            ' rows grouping on column 2, captioned with the group value through "{0}".
            gDish.Subtotal(AggregateEnum.None, 0, 2, 8, aggParam)
            ' Showing tree level 1 keeps the group rows and their detail rows visible after each
            ' refresh.
            gDish.Tree.Show(1)

        Catch ex As Exception
            MessageBox.Show("Lỗi." & vbCrLf & ex.Message, _
                            "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
    End Sub

    Private Sub gTable_AfterDataRefresh(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles gTable.AfterDataRefresh
        Try

            Dim aggParam As String
            aggParam = "{0}"
            gTable.Subtotal(AggregateEnum.None, 0, 2, 8, aggParam)
            gTable.Tree.Show(1)

        Catch ex As Exception
            MessageBox.Show("Lỗi." & vbCrLf & ex.Message, _
                            "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
    End Sub


#Region "Change Form"
#End Region

    Public WithEvents sfCTKM As New sys_Utility.FormSearch

    Dim dtInfo As New DataTable
    Dim dtReturn_Info As New DataTable
    Dim dtReturn_Item As New DataTable
    'Mang luu Thu tu mon an
    Dim dtPosition As New DataTable
    Dim intIDTuTang As Long = 0
    Private Sub gItem_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles gItem.AfterEdit
        Try


            ' Row 0 is the grid's header row, so an edit there, or no selection, is ignored.
            If gItem.Row <= 0 Then Exit Sub

            ' Column names are compared in lower case, so "soluong" and "SoLuong" both trigger the
            ' recalculation.
            If gItem.Cols(gItem.Col).Name.ToLower = "CK".ToLower Or _
               gItem.Cols(gItem.Col).Name.ToLower = "SoLuong".ToLower Or _
               gItem.Cols(gItem.Col).Name.ToLower = "GiaBan".ToLower Then

                ' For example, SoLuong 3 and GiaBan 50000 give TienHang 150000; CK 10 then gives
                ' TienCK 15000 and ThanhTien 135000.
                Dim thanhTien As Double = gItem.Item(gItem.Row, "SoLuong") * gItem.Item(gItem.Row, "GiaBan")
                gItem.Item(gItem.Row, "TienHang") = thanhTien
                Dim ck As Double = thanhTien * gItem.Item(gItem.Row, "CK") / 100
                gItem.Item(gItem.Row, "TienCK") = ck
                gItem.Item(gItem.Row, "ThanhTien") = thanhTien - ck
                ' The last edited discount percent is stored in aaCKAfterEdit before the invoice
                ' totals are recomputed.
                aaCKAfterEdit = gItem.Item(gItem.Row, "CK")
                Try
                    ' TinhTien reads the state of the two checkboxes. Any error it raises is
                    ' passed to the outer handler and shown as a message.
                    TinhTien(chkSTTien.Checked, chkSTTienPVu.Checked)
                Catch ex As Exception
                    Throw ex
                End Try

            End If

        Catch ex As Exception

            MsgBox("Lỗi." & vbCrLf & ex.Message)

        End Try
    End Sub
#Region " Khai bao bien"



#End Region


End Class
