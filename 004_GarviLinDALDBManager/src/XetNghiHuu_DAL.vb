' Reads and writes XetNghiHuu records and related department lists through stored procedures,
' choosing SqlClient parameters with "@" names when the global gDBType is 0 and OracleClient
' parameters with ":" names otherwise. The four load methods take either one ID_xet_nghi_huu or an
' ID_phong_ban_list string and return UDB.SelectTableSP's DataTable unchanged. Insert and Update
' pass twelve fields, and the last one is the user name the caller set on obj. Delete addresses a
' record by ID_xet_nghi_huu alone, while CheckExist_XetNghiHuu matches on ID_can_bo, year, month
' and round. In this class every property value is passed exactly as it is held, with no
' substitution of DBNull.
Imports System.Data.SqlClient
Imports System.Data.OracleClient


Imports GarviLin.Entity.Entity
Imports GarviLin.Machine


''' <summary>
''' Has no fields, so every call is independent of the ones before it.
''' </summary>
Public Class XetNghiHuu_DAL

    ''' <summary>
    ''' Returns the DataTable from sp_hrXetNghiHuu_Load for a single ID_xet_nghi_huu.
    ''' </summary>
    Public Function Load_XetNghiHuu(ByVal ID_xet_nghi_huu As Integer) As DataTable
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_xet_nghi_huu", ID_xet_nghi_huu)
                Return (UDB.SelectTableSP("sp_hrXetNghiHuu_Load", p))
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_xet_nghi_huu", ID_xet_nghi_huu)
                Return (UDB.SelectTableSP("sp_hrXetNghiHuu_Load", p))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This and the next two methods share one shape: a single string parameter named
    ''' ID_phong_ban_list, passed whole to a different list procedure, whose DataTable is returned
    ''' as is.
    ''' </summary>
    Public Function LietKe_DanhSachCanBo_XetNghiHuu_Load_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return (UDB.SelectTableSP("sp_hrLietKe_DanhSachCanBoXetNghiHuu_Load_List", p))
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return (UDB.SelectTableSP("sp_hrLietKe_DanhSachCanBoXetNghiHuu_Load_List", p))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only the procedure name differs from the method above:
    ''' sp_hrTongThoiGianDongBaoHiem_Load_List.
    ''' </summary>
    Public Function TongHopThoiGianDongBaoHiem_Load_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return (UDB.SelectTableSP("sp_hrTongThoiGianDongBaoHiem_Load_List", p))
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return (UDB.SelectTableSP("sp_hrTongThoiGianDongBaoHiem_Load_List", p))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Calls sp_hrNghiHuuDaXet_Load_List with the same single ID_phong_ban_list parameter.
    ''' </summary>
    Public Function Load_XetNghiHuu_DanhSachDaXet_List(ByVal ID_phong_ban_list As String) As DataTable
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_phong_ban_list", ID_phong_ban_list)
                Return (UDB.SelectTableSP("sp_hrNghiHuuDaXet_Load_List", p))
            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_phong_ban_list", ID_phong_ban_list)
                Return (UDB.SelectTableSP("sp_hrNghiHuuDaXet_Load_List", p))
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Sends the twelve XetNghiHuu fields to sp_hrXetNghiHuu_Insert and returns the Integer from
    ''' UDB.ExecuteSP.
    ''' </summary>
    Public Function Insert_XetNghiHuu(ByVal obj As XetNghiHuu) As Integer
        Try
            If gDBType = 0 Then
                ' p(11) gives 12 slots, indexes 0 to 11, and each slot is assigned below.
                Dim p(11) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@Nam_xet_nghi_huu", obj.Nam_xet_nghi_huu)
                p(2) = New SqlParameter("@Thang_xet_nghi_huu", obj.Thang_xet_nghi_huu)
                p(3) = New SqlParameter("@Dot_xet_nghi_huu", obj.Dot_xet_nghi_huu)
                p(4) = New SqlParameter("@Ly_do_xet_nghi_huu", obj.Ly_do_xet_nghi_huu)
                p(5) = New SqlParameter("@Tuoi_xet_nghi_huu", obj.Tuoi_xet_nghi_huu)
                p(6) = New SqlParameter("@Ngay_du_kien_nghi_huu", obj.Ngay_du_kien_nghi_huu)
                p(7) = New SqlParameter("@ID_phong_ban_xet_nghi_huu", obj.ID_phong_ban_xet_nghi_huu)
                p(8) = New SqlParameter("@Ngay_xet_nghi_huu", obj.Ngay_xet_nghi_huu)
                p(9) = New SqlParameter("@ID_chuc_vu_truoc_khi_xet_nghi_huu", obj.ID_chuc_vu_truoc_khi_xet_nghi_huu)
                p(10) = New SqlParameter("@So_nam_dong_BHXH", obj.So_nam_dong_BHXH)
                ' The last slot carries CreateUserName, whereas Update sends ModifyUserName in the
                ' same position. The caller must set the matching property on obj before calling.
                p(11) = New SqlParameter("@CreateUserName", obj.CreateUserName)

                Return (UDB.ExecuteSP("sp_hrXetNghiHuu_Insert", p))
            Else
                ' The Oracle list mirrors the SQL Server one slot for slot, changing only the
                ' parameter type and the ":" prefix.
                Dim p(11) As OracleParameter

                p(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(1) = New OracleParameter(":Nam_xet_nghi_huu", obj.Nam_xet_nghi_huu)
                p(2) = New OracleParameter(":Thang_xet_nghi_huu", obj.Thang_xet_nghi_huu)
                p(3) = New OracleParameter(":Dot_xet_nghi_huu", obj.Dot_xet_nghi_huu)
                p(4) = New OracleParameter(":Ly_do_xet_nghi_huu", obj.Ly_do_xet_nghi_huu)
                p(5) = New OracleParameter(":Tuoi_xet_nghi_huu", obj.Tuoi_xet_nghi_huu)
                p(6) = New OracleParameter(":Ngay_du_kien_nghi_huu", obj.Ngay_du_kien_nghi_huu)
                p(7) = New OracleParameter(":ID_phong_ban_xet_nghi_huu", obj.ID_phong_ban_xet_nghi_huu)
                p(8) = New OracleParameter(":Ngay_xet_nghi_huu", obj.Ngay_xet_nghi_huu)
                p(9) = New OracleParameter(":ID_chuc_vu_truoc_khi_xet_nghi_huu", obj.ID_chuc_vu_truoc_khi_xet_nghi_huu)
                p(10) = New OracleParameter(":So_nam_dong_BHXH", obj.So_nam_dong_BHXH)
                p(11) = New OracleParameter(":CreateUserName", obj.CreateUserName)

                Return (UDB.ExecuteSP("sp_hrXetNghiHuu_Insert", p))

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same eleven data fields, in the same order, as Insert_XetNghiHuu, followed by
    ''' ModifyUserName. Nothing here identifies the row except those fields, including ID_can_bo and
    ''' the year, month and round values.
    ''' </summary>
    Public Function Update_XetNghiHuu(ByVal obj As XetNghiHuu) As Integer
        Try

            If gDBType = 0 Then
                Dim p(11) As SqlParameter

                p(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                p(1) = New SqlParameter("@Nam_xet_nghi_huu", obj.Nam_xet_nghi_huu)
                p(2) = New SqlParameter("@Thang_xet_nghi_huu", obj.Thang_xet_nghi_huu)
                p(3) = New SqlParameter("@Dot_xet_nghi_huu", obj.Dot_xet_nghi_huu)
                p(4) = New SqlParameter("@Ly_do_xet_nghi_huu", obj.Ly_do_xet_nghi_huu)
                p(5) = New SqlParameter("@Tuoi_xet_nghi_huu", obj.Tuoi_xet_nghi_huu)
                p(6) = New SqlParameter("@Ngay_du_kien_nghi_huu", obj.Ngay_du_kien_nghi_huu)
                p(7) = New SqlParameter("@ID_phong_ban_xet_nghi_huu", obj.ID_phong_ban_xet_nghi_huu)
                p(8) = New SqlParameter("@Ngay_xet_nghi_huu", obj.Ngay_xet_nghi_huu)
                p(9) = New SqlParameter("@ID_chuc_vu_truoc_khi_xet_nghi_huu", obj.ID_chuc_vu_truoc_khi_xet_nghi_huu)
                p(10) = New SqlParameter("@So_nam_dong_BHXH", obj.So_nam_dong_BHXH)
                ' Slot 11 is the only one whose name differs from Insert's list.
                p(11) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)

                Return (UDB.ExecuteSP("sp_hrXetNghiHuu_Update", p))
            Else


                Dim p(11) As OracleParameter

                p(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                p(1) = New OracleParameter(":Nam_xet_nghi_huu", obj.Nam_xet_nghi_huu)
                p(2) = New OracleParameter(":Thang_xet_nghi_huu", obj.Thang_xet_nghi_huu)
                p(3) = New OracleParameter(":Dot_xet_nghi_huu", obj.Dot_xet_nghi_huu)
                p(4) = New OracleParameter(":Ly_do_xet_nghi_huu", obj.Ly_do_xet_nghi_huu)
                p(5) = New OracleParameter(":Tuoi_xet_nghi_huu", obj.Tuoi_xet_nghi_huu)
                p(6) = New OracleParameter(":Ngay_du_kien_nghi_huu", obj.Ngay_du_kien_nghi_huu)
                p(7) = New OracleParameter(":ID_phong_ban_xet_nghi_huu", obj.ID_phong_ban_xet_nghi_huu)
                p(8) = New OracleParameter(":Ngay_xet_nghi_huu", obj.Ngay_xet_nghi_huu)
                p(9) = New OracleParameter(":ID_chuc_vu_truoc_khi_xet_nghi_huu", obj.ID_chuc_vu_truoc_khi_xet_nghi_huu)
                p(10) = New OracleParameter(":So_nam_dong_BHXH", obj.So_nam_dong_BHXH)
                p(11) = New OracleParameter(":ModifyUserName", obj.ModifyUserName)

                Return (UDB.ExecuteSP("sp_hrXetNghiHuu_Update", p))

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by ID_xet_nghi_huu alone, which is the same single key that Load_XetNghiHuu takes.
    ''' It does not use the four fields that CheckExist_XetNghiHuu matches on.
    ''' </summary>
    Public Function Delete_XetNghiHuu(ByVal ID_xet_nghi_huu As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim p(0) As SqlParameter
                p(0) = New SqlParameter("@ID_xet_nghi_huu", ID_xet_nghi_huu)

                Return (UDB.ExecuteSP("sp_hrXetNghiHuu_Delete", p))

            Else
                Dim p(0) As OracleParameter
                p(0) = New OracleParameter(":ID_xet_nghi_huu", ID_xet_nghi_huu)
                Return (UDB.ExecuteSP("sp_hrXetNghiHuu_Delete", p))


            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes the four matching fields as separate arguments rather than an XetNghiHuu object, and
    ''' builds them into four parameters for sp_hrXetNghiHuu_CheckExist.
    ''' </summary>
    Public Function CheckExist_XetNghiHuu(ByVal ID_can_bo As Integer, ByVal Nam_xet_nghi_huu As Integer, _
                                         ByVal Thang_xet_nghi_huu As Integer, ByVal Dot_xet_nghi_huu As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim p(3) As SqlParameter
                p(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                p(1) = New SqlParameter("@Nam_xet_nghi_huu", Nam_xet_nghi_huu)
                p(2) = New SqlParameter("@Thang_xet_nghi_huu", Thang_xet_nghi_huu)
                p(3) = New SqlParameter("@Dot_xet_nghi_huu", Dot_xet_nghi_huu)


                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrXetNghiHuu_CheckExist", p)
                ' Any returned row means a match. Two rows give Count 2 > 0 and return True, and
                ' no rows give False.
                If dt.Rows.Count > 0 Then Return True
                Return False
            Else

                ' The Oracle branch runs the same procedure and applies the same row-count test,
                ' with OracleParameter objects named with ":".
                Dim p(3) As OracleParameter
                p(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                p(1) = New OracleParameter(":Nam_xet_nghi_huu", Nam_xet_nghi_huu)
                p(2) = New OracleParameter(":Thang_xet_nghi_huu", Thang_xet_nghi_huu)
                p(3) = New OracleParameter(":Dot_xet_nghi_huu", Dot_xet_nghi_huu)

                Dim dt As DataTable
                dt = UDB.SelectTableSP("sp_hrXetNghiHuu_CheckExist", p)
                If dt.Rows.Count > 0 Then Return True
                Return False

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
