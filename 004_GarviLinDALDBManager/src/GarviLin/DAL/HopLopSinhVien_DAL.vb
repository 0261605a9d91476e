' Maps HopLopSinhVien operations onto stored procedures through UDB: loading by class list and
' term, reading So_sv for one ID_lop, listing, inserting, updating, deleting and an existence
' check. Each method fills a fixed-size SqlParameter array from its arguments or from a
' HopLopSinhVien object. It then calls UDB.SelectTableSP for reads or UDB.ExecuteSP for writes.
' Insert sends CreateDate and CreateUserName, while Update sends ModifyDate and ModifyUserName.
' Update takes ID_hop_lop as a separate argument, the same value Delete_HopLopSinhVien uses,
' instead of reading it from the object. CheckExist_HopLopSinhVien matches on five fields and can
' be called before Insert to avoid a duplicate.
Imports GarviLin.DAL.DBManager
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Namespace Global.GarviLin.DAL
Namespace DBManager
 Public Class HopLopSinhVien_DAL
#Region "Select table"
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HopLopSinhVien_DAL
    ''' Date Created: 16/9/09
    ''' Date Update: 16/9/09
    ''' </Remarks>
    ''' <Mô tả>Load_HopLopSinhVien</Mô tả>
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function Load_HopLopSinhVien(ByVal dsID_lops As String, ByVal Hoc_ky As Integer, _
                                        ByVal Nam_hoc As String) As DataTable
        Try                                               'Select
            Dim ArrParam(2) As SqlParameter
            ' The array order here differs from the method signature, with dsID_lops last. When
            ' editing, keep each parameter name paired with the right argument.
            ArrParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            ArrParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            ArrParam(2) = New SqlParameter("@dsID_lops", dsID_lops)

            Return UDB.SelectTableSP("sp_svHopLopSinhVien_Load", ArrParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function HopLopSinhVien_Load_SoSV(ByVal ID_lop As Integer) As Integer
        Try                                   'Load_Value
            Dim ArrParam(0) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_lop", ID_lop)

            ' Only the first row's So_sv is read, and any further rows are ignored.
            Dim arr As DataTable = UDB.SelectTableSP("sp_svHopLopSinhVien_Load_SoSV", ArrParam)
            If arr.Rows.Count > 0 Then
                ' CInt throws InvalidCastException if So_sv is DBNull, and it rounds a fractional
                ' value to the nearest even integer, so 2.5 becomes 2.
                Return CInt(arr.Rows(0)("So_sv"))
            Else : Return 0
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HopLopSinhVien_DAL
    ''' Date Created: 16/9/09
    ''' Date Update: 16/9/09
    ''' </Remarks>
    ''' <Mô tả>Load_HopLopSinhVien (List)</Mô tả>
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function Load_HopLopSinhVien_List() As DataTable
        Try                                                 'Load_List
            ' Uses the SelectTableSP overload that takes only a procedure name, because no filter
            ' is passed for this list.
            Return UDB.SelectTableSP("sp_HopLopSinhVien_Load_List")

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Insert"
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HopLopSinhVien_DAL
    ''' Date Created: 16/9/09
    ''' Date Update: 16/9/09
    ''' </Remarks>
    ''' <Mô tả>Insert_HopLopSinhVien</Mô tả>
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Function Insert_HopLopSinhVien(ByVal obj As HopLopSinhVien) As Integer
        Try                                   'Insert
            ' An upper bound of 13 gives fourteen slots. Adding a field means raising the bound as
            ' well, or the new assignment throws IndexOutOfRangeException.
            Dim ArrParam(13) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_lop", obj.ID_lop)
            ArrParam(1) = New SqlParameter("@ID_gv", obj.ID_gv)
            ArrParam(2) = New SqlParameter("@Ngay_hop_lop", obj.Ngay_hop_lop)
            ArrParam(3) = New SqlParameter("@Thu", obj.Thu)
            ArrParam(4) = New SqlParameter("@Ca_hoc", obj.Ca_hoc)
            ArrParam(5) = New SqlParameter("@Phong_hoc", obj.Phong_hoc)
            ArrParam(6) = New SqlParameter("@So_sv_lop", obj.So_sv_lop)
            ArrParam(7) = New SqlParameter("@So_sv_tham_gia", obj.So_sv_tham_gia)
            ArrParam(8) = New SqlParameter("@Noi_dung", obj.Noi_dung)
            ArrParam(9) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            ' The creation date and user come from obj exactly as the caller set them; this method
            ' fills in neither the current time nor the user.
            ArrParam(10) = New SqlParameter("@CreateDate", obj.CreateDate)
            ArrParam(11) = New SqlParameter("@CreateUserName", obj.CreateUserName)
            ArrParam(12) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            ArrParam(13) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            Return UDB.ExecuteSP("sp_svHopLopSinhVien_Insert", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HopLopSinhVien_DAL
    ''' Date Created: 16/9/09
    ''' Date Update: 16/9/09
    ''' </Remarks>
    ''' <Mô tả>Update_HopLopSinhVien</Mô tả>
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Function Update_HopLopSinhVien(ByVal obj As HopLopSinhVien, ByVal ID_hop_lop As Integer) As Integer
        Try                           'Update 
            ' Fifteen slots: ID_hop_lop first, then the Insert fields with ModifyDate and
            ' ModifyUserName in place of CreateDate and CreateUserName.
            Dim ArrParam(14) As SqlParameter
            ' The row is chosen by the separate ID_hop_lop argument, not by any id on obj.
            ArrParam(0) = New SqlParameter("@ID_hop_lop", ID_hop_lop)
            ArrParam(1) = New SqlParameter("@ID_lop", obj.ID_lop)
            ArrParam(2) = New SqlParameter("@ID_gv", obj.ID_gv)
            ArrParam(3) = New SqlParameter("@Ngay_hop_lop", obj.Ngay_hop_lop)
            ArrParam(4) = New SqlParameter("@Thu", obj.Thu)
            ArrParam(5) = New SqlParameter("@Ca_hoc", obj.Ca_hoc)
            ArrParam(6) = New SqlParameter("@Phong_hoc", obj.Phong_hoc)
            ArrParam(7) = New SqlParameter("@So_sv_lop", obj.So_sv_lop)
            ArrParam(8) = New SqlParameter("@So_sv_tham_gia", obj.So_sv_tham_gia)
            ArrParam(9) = New SqlParameter("@Noi_dung", obj.Noi_dung)
            ArrParam(10) = New SqlParameter("@Ghi_chu", obj.Ghi_chu)
            ArrParam(11) = New SqlParameter("@ModifyDate", obj.ModifyDate)
            ArrParam(12) = New SqlParameter("@ModifyUserName", obj.ModifyUserName)
            ArrParam(13) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            ArrParam(14) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            Return UDB.ExecuteSP("sp_svHopLopSinhVien_Update", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HopLopSinhVien_DAL
    ''' Date Created: 16/9/09
    ''' Date Update: 16/9/09
    ''' </Remarks>
    ''' <Mô tả>Delete_HopLopSinhVien</Mô tả>
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Function Delete_HopLopSinhVien(ByVal ID_hop_lop As Integer) As Integer
        Try                          'Delete
            Dim ArrParam(0) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_hop_lop", ID_hop_lop)
            Return UDB.ExecuteSP("sp_svHopLopSinhVien_Delete", ArrParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Check exist"
    ''' <summary>
    ''' Compares the five fields listed in the signature; ID_hop_lop is not among them, so an
    ''' existing row with the same values is reported as found.
    ''' </summary>
    Public Function CheckExist_HopLopSinhVien(ByVal ID_lop As Integer, ByVal ID_gv As Integer, _
                                              ByVal Ngay_hop_lop As Date, ByVal Hoc_ky As Integer, _
                                              ByVal Nam_hoc As String) As Boolean
        Try                          'CheckExist
            'return true neu ton tai 
            Dim ArrParam(4) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_lop", ID_lop)
            ArrParam(1) = New SqlParameter("@ID_gv", ID_gv)
            ' Ngay_hop_lop is sent as a full Date, so whether its time part affects the match is
            ' decided by the procedure.
            ArrParam(2) = New SqlParameter("@Ngay_hop_lop", Ngay_hop_lop)
            ArrParam(3) = New SqlParameter("@Hoc_ky", Hoc_ky)
            ArrParam(4) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Dim dt As DataTable = UDB.SelectTableSP("sp_svHopLopSinhVien_CheckExist", ArrParam)
            ' Like HoatDongDoanThe_CheckExits, only the row count is used: one or more rows gives
            ' True, none gives False.
            If dt.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
End Namespace
End Namespace
