' Moves invoice headers in S04T_HOADONBAN_INFO_tmp from the current shift's employee to the next
' one. On load, both combos share one employee list with a blank first entry, and the logged-in
' employee is preselected as current. The button confirms and rejects an identical non-empty pair.
' It then runs a single UPDATE in a transaction and closes f and this form.
Imports sys_InheritsForm

Public Class S04F_KetChuyenCaLamViec
    Inherits Template_4
    Dim f As Form
    ''' <summary>
    ''' Creates its own connection and leaves strUser, strNVDangNhap and f unset.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        obj = New sys_ConData.sys_ConData
    End Sub
    Public Sub New(ByVal o As sys_ConData.sys_ConData, ByVal UserID As String, ByVal NVDangNhap As String, ByVal frm As Form)
        InitializeComponent()
        obj = o
        strUser = UserID
        strNVDangNhap = NVDangNhap
        f = frm
    End Sub

    Private Sub LoadData()
        Try
            Dim dr As DataRow
            Dim dt As DataTable = GetDataNhanVienLapPhieu()
            dr = dt.NewRow
            dr("Code") = ""
            dr("Name") = ""
            ' The blank row at index 0 lets either combo be left empty.
            dt.Rows.InsertAt(dr, 0)
            cboCaLamViecHienTai.aaDataSource = dt
            cboCaLamViecTiepTheo.aaDataSource = dt
            cboCaLamViecHienTai.aaValueCode = strNVDangNhap
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub S04F_KetChuyenCaLamViec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call LoadData()
    End Sub

    Private Sub btnKetChuyenCaLamViec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKetChuyenCaLamViec.Click
        Try
            If MessageBox.Show(("Bạn có chắc muốn kết thúc ca làm việc ?").ToUpper, "RalneTix", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Exit Sub
            ' Only an identical non-empty pair is rejected; two blanks pass.
            If (cboCaLamViecHienTai.aaValueCode <> "" And cboCaLamViecHienTai.aaValueCode = cboCaLamViecTiepTheo.aaValueCode) Then
                MessageBox.Show("Ca làm việc hiện tại và ca làm việc tiếp theo không được trùng nhau.".ToUpper, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            obj.BeginTransaction()
            ' Every row whose MaNVLap equals the current value is rewritten, so a blank current
            ' selection moves rows with a blank MaNVLap. Quotes are doubled to keep the SQL
            ' literals intact.
            obj.Add_NewCommand("Update S04T_HOADONBAN_INFO_tmp set MaNVLap = '" + Convert.ToString(cboCaLamViecTiepTheo.aaValueCode).Replace("'", "''") + "' where MaNVLap = '" + Convert.ToString(cboCaLamViecHienTai.aaValueCode).Replace("'", "''") + "'", sys_ConData.sys_ConData.cmdType.Text)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)
            obj.CommitTransaction()
            MessageBox.Show(("Kết chuyển thành công !").ToUpper, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
            f.Close()
            Me.Close()
        Catch ex As Exception
            ' Any failure, including in the UPDATE or commit, rolls the transaction back and
            ' leaves both forms open.
            obj.RollBackTransaction()
            MessageBox.Show("Lỗi:" + ex.Message, "RalneTix", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
End Class
