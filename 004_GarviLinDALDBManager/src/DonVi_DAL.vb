' Maintains unit records through sp_hrDonVi_* stored procedures, always using SqlParameter values
' because no method here tests gDBType. Reads return the DataTable from UDB.SelectTableSP and
' writes return the integer from UDB.ExecuteSP. Insert and Update carry the same ten unit fields,
' with Update adding the ID_don_vi key first, and CheckExist_MaDonVi tests a unit code together
' with an ID.
Imports System.Data.OracleClient
Imports System.Data.SqlClient
Imports GarviLin.Machine
Imports GarviLin.Entity
Imports GarviLin.Entity.Entity
Public Class DonVi_DAL
    ''' <summary>
    ''' Calls sp_hrDonVi_Load_List with no parameters, whereas the string overload below calls a
    ''' different procedure, sp_hrDonVi_Load.
    ''' </summary>
    Public Function Load_DonVi_List() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrDonVi_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The access list is sent as a single string value and is not parsed here.
    ''' </summary>
    Public Function Load_DonVi_List(ByVal ID_phong_ban_access_list As String) As DataTable
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_phong_ban_access_list", ID_phong_ban_access_list)
            Return UDB.SelectTableSP("sp_hrDonVi_Load", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' params(9) gives ten slots for the ten unit fields; no unit ID is sent.
    ''' </summary>
    Public Function Insert_DonVi(ByVal obj As DonVi) As Integer
        Try
            Dim params(9) As SqlParameter
            params(0) = New SqlParameter("@Ma_don_vi", obj.Ma_don_vi)
            params(1) = New SqlParameter("@Ten_don_vi", obj.Ten_don_vi)
            params(2) = New SqlParameter("@Ten_don_vi_viet_tat", obj.Ten_don_vi_viet_tat)
            params(3) = New SqlParameter("@Ten_don_vi_cap_tren", obj.Ten_don_vi_cap_tren)
            params(4) = New SqlParameter("@Dia_chi_don_vi", obj.Dia_chi_don_vi)
            params(5) = New SqlParameter("@So_dien_thoai_don_vi", obj.So_dien_thoai_don_vi)
            params(6) = New SqlParameter("@Fax_don_vi", obj.Fax_don_vi)
            params(7) = New SqlParameter("@Email_don_vi", obj.Email_don_vi)
            params(8) = New SqlParameter("@Ma_so_thue_don_vi", obj.Ma_so_thue_don_vi)
            params(9) = New SqlParameter("@Ghi_chu_don_vi", obj.Ghi_chu_don_vi)
            Return UDB.ExecuteSP("sp_hrDonVi_Insert", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' ID_don_vi comes as a separate argument, not from obj, so the same entity values can be
    ''' written under any given key.
    ''' </summary>
    Public Function Update_DonVi(ByVal obj As DonVi, ByVal ID_don_vi As Integer) As Integer
        Try
            Dim params(10) As SqlParameter
            params(0) = New SqlParameter("@ID_don_vi", ID_don_vi)
            params(1) = New SqlParameter("@Ma_don_vi", obj.Ma_don_vi)
            params(2) = New SqlParameter("@Ten_don_vi", obj.Ten_don_vi)
            params(3) = New SqlParameter("@Ten_don_vi_viet_tat", obj.Ten_don_vi_viet_tat)
            params(4) = New SqlParameter("@Ten_don_vi_cap_tren", obj.Ten_don_vi_cap_tren)
            params(5) = New SqlParameter("@Dia_chi_don_vi", obj.Dia_chi_don_vi)
            params(6) = New SqlParameter("@So_dien_thoai_don_vi", obj.So_dien_thoai_don_vi)
            params(7) = New SqlParameter("@Fax_don_vi", obj.Fax_don_vi)
            params(8) = New SqlParameter("@Email_don_vi", obj.Email_don_vi)
            params(9) = New SqlParameter("@Ma_so_thue_don_vi", obj.Ma_so_thue_don_vi)
            params(10) = New SqlParameter("@Ghi_chu_don_vi", obj.Ghi_chu_don_vi)
            Return UDB.ExecuteSP("sp_hrDonVi_Update", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Unlike the other methods here, this one does not throw again. Any failure while building
    ''' parameters or inside UDB.ExecuteSP returns -1, so callers must test for -1 instead of
    ''' catching an exception.
    ''' </summary>
    Public Function Delete_DonVi(ByVal ID_don_vi As Integer) As Integer
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@ID_don_vi", ID_don_vi)
            Return UDB.ExecuteSP("sp_hrDonVi_Delete", params)
        Catch ex As Exception
            Return (-1)

        End Try
    End Function
    ''' <summary>
    ''' Returns True when the procedure yields at least one row for this code and ID, and False on
    ''' zero rows. How ID_don_vi narrows the match is decided inside the procedure.
    ''' </summary>
    Public Function CheckExist_MaDonVi(ByVal Ma_Don_Vi As String, ByVal ID_don_vi As Integer) As Boolean
        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Ma_Don_Vi", Ma_Don_Vi)
            params(1) = New SqlParameter("@ID_don_vi", ID_don_vi)

            Dim dt As DataTable = UDB.SelectTableSP("sp_hrDonVi_CheckExist_MaDonVi", params)
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
