' Lets the user assign subjects to the staff member whose ID is passed to ShowDialog, and remove
' them again. On load, one grid is filled with that person's assigned subjects and another with
' the full subject list, which the search box can filter. Ticking the Chon column and pressing Add
' inserts each ticked pair that is not already stored. Delete removes the ticked rows from the
' assigned grid. Both actions reload the assigned list afterwards.
Imports GarviLin.UniCore.Business
Imports GarviLin.UniCore.Entity
Public Class frmGiaoVienMonDay

    ''' <summary>
    ''' Staff ID whose subjects are shown; it stays 0 when the form is opened through the plain
    ''' ShowDialog, and Add then does nothing.
    ''' </summary>
    Dim mID_cb As Integer
#Region " Hàm dùng chung "

    Private Sub LoadGMonDay()
        Dim clsGVMD As New GiangVienMonDay_BLL
        Dim dt As DataTable
        dt = clsGVMD.Load_GiangVienMonDay(mID_cb)
        grdViewmonday.datasource = dt.DefaultView()
        ' The count is taken from the grid rows after binding, so it matches what the grid
        ' displays.
        lblTongSoMon.Text = grdViewmonday.Rows.Count
    End Sub

    Private Sub Load_MonHoc()
        Try
            Dim clsMonHoc As New MonHoc_BLL
            Dim dt As DataTable = clsMonHoc.DanhSachHocPhan

            grdViewMon.DataSource = dt.DefaultView
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sets mID_cb before showing the form, so the Load handler already queries the right staff
    ''' member.
    ''' </summary>
    Public Overloads Sub ShowDialog(ByVal ID_cb As Integer)
        mID_cb = ID_cb
        Me.ShowDialog()
    End Sub

    Private Sub frmGiaoVienMonDay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        SetUpDataGridView(grdViewMon)
        SetUpDataGridView(grdViewMonDay)
        LoadGMonDay()
        Load_MonHoc()
    End Sub
    Private Sub frmGiaoVienMonDay_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim bground As Brush  'Khai bao giao dien
        Dim rec As New Rectangle(0, 0, Me.Width, Me.Height)
        ' A 90 degree angle gives a vertical gradient from gBgColor1 to gBgColor2 across the whole
        ' form.
        bground = New Drawing2D.LinearGradientBrush(rec, gBgColor1, gBgColor2, 90F) 'Tô màu nền
        e.Graphics.FillRectangle(bground, 0, 0, Me.Width, Me.Height)
        bground.Dispose()
    End Sub

    Private Sub txtTen_mon_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTen_mon.TextChanged
        Try
            Dim dv As DataView = grdViewMon.DataSource

            Dim m_filter As String
            ' Starting from an always-true clause lets the search condition be appended with a
            ' leading And.
            m_filter = "1 = 1"
            'Loc du lieu
            If txtTen_mon.Text <> "" Then
                ' Doubling quotes keeps the text a valid RowFilter literal, e.g. O'Neil becomes
                ' O''Neil.
                Dim m_text As String = txtTen_mon.Text.Replace("'", "''")
                m_filter = m_filter & " And (Ten_mon like'%" & m_text & "%' OR Ky_hieu Like '%" & m_text & "%')"
            End If
            dv.RowFilter = m_filter
            grdViewMon.DataSource = dv
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            txtTen_mon.Focus()
            If mID_cb = 0 Then Exit Sub
            Dim dv As DataView = grdViewMon.DataSource
            Dim clsGVMD As New GiangVienMonDay_BLL
            Dim objGVMD As New GiangVienMonDay
            ' Only rows visible under the current search filter are looked at.
            For i As Integer = 0 To dv.Count - 1
                If dv.Item(i).Item("Chon") Then
                    objGVMD.ID_mon = dv.Item(i).Item("ID_mon")
                    objGVMD.ID_cb = mID_cb
                    ' Skipping pairs that already exist avoids duplicate assignments when a
                    ' subject is added twice.
                    If Not clsGVMD.CheckExist_GiangVienMonDay(objGVMD.ID_cb, objGVMD.ID_mon) Then
                        clsGVMD.Insert_GiangVienMonDay(objGVMD)
                    End If
                    ' Unticking each processed row means a second click does not resend it.
                    dv.Item(i).Item("Chon") = False
                End If
            Next
            LoadGMonDay()

        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Try
            Dim clsGVMD As New GiangVienMonDay_BLL
            If Thongbao("Bạn có muốn xóa môn học này ra khỏi bộ môn không ?", MsgBoxStyle.YesNo, "Thông báo", ContentAlignment.MiddleCenter) = MsgBoxResult.Yes Then
                Dim clsGMD As New GiangVienMonDay_BLL
                Dim dv As DataView = grdViewMonDay.DataSource
                For i As Integer = 0 To dv.Count - 1
                    ' Rows left unticked are kept; the assigned list is then reloaded.
                    If dv.Item(i).Item("Chon") = True Then
                        clsGMD.Delete_GiangVienMonDay(mID_cb, dv.Item(i).Item("ID_mon"))
                    End If
                Next
                LoadGMonDay()
            End If
        Catch ex As Exception
            Thongbao(ex.Message, MsgBoxStyle.Information, "Thông báo", ContentAlignment.MiddleCenter)
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
End Class
