' Wraps the stored procedures for HoatDongDoanThe records behind typed methods. Each method packs
' its arguments into a new SqlParameter array and passes the array, with a procedure name, to UDB.
' Reads go through UDB.SelectTableSP and return either the DataTable or a Boolean taken from its
' row count. Writes go through UDB.ExecuteSP and return its Integer unchanged. The class keeps no
' state, so the methods can be called in any order. A caller can run HoatDongDoanThe_CheckExits
' before Insert_HoatDongDoanThe to test for an existing row with the same ID_sv, Hoc_ky and
' Nam_hoc.
Imports GarviLin.DAL.DBManager
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity

Namespace Global.GarviLin.DAL
Namespace DBManager
 ''' <summary>
 ''' Has no fields, and every call builds its own parameter array, so one instance can be reused for
 ''' any number of calls.
 ''' </summary>
 Public Class HoatDongDoanThe_DAL
#Region "Select table"
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HoatDongDoanThe_DAL
    ''' Date Created: 17/9/09
    ''' Date Update: 17/9/09
    ''' </Remarks>
    ''' <Mô tả>Load_HoatDongDoanThe</Mô tả>
    ''' </summary>
    ''' <returns>DataTable</returns>
    Public Function Load_HoatDongDoanThe(ByVal ID_sv As Integer) As DataTable
        Try                                               'Select
            ' In VB, ArrParam(0) declares an upper bound of 0, which gives exactly one slot. The
            ' bound must match the number of slots filled, or UDB receives a Nothing entry.
            Dim ArrParam(0) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_sv", ID_sv)
            Return UDB.SelectTableSP("sp_svHoatDongDoanThe_Load", ArrParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' ID_lops is taken as a String, not an Integer, so its format is whatever
    ''' sp_svHoatDongDoanThe_Load_List accepts; it is passed on unchanged.
    ''' </summary>
    Public Function Load_HoatDongDoanThe_List(ByVal ID_lops As String, ByVal Hoc_ky As Integer, _
                                              ByVal Nam_hoc As String) As DataTable
        Try                                               'Select
            ' An upper bound of 2 gives three slots, one for each argument.
            Dim ArrParam(2) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_lops", ID_lops)
            ArrParam(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            ArrParam(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            Return UDB.SelectTableSP("sp_svHoatDongDoanThe_Load_List", ArrParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HoatDongDoanThe_DAL
    ''' Date Created: 17/9/09
    ''' Date Update: 17/9/09
    ''' </Remarks>
    ''' <Mô tả>HoatDongDoanThe_CheckExits</Mô tả>
    ''' </summary>
    ''' <returns>Boolean</returns>
    Public Function HoatDongDoanThe_CheckExits(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, _
                                               ByVal Nam_hoc As String) As Boolean
        Try                                               'CheckExits
            Dim ArrParam(2) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_sv", ID_sv)
            ArrParam(1) = New SqlParameter("@Hoc_ky", Hoc_ky)
            ArrParam(2) = New SqlParameter("@Nam_hoc", Nam_hoc)
            ' The table is only used for its row count; the contents of its columns are never
            ' read.
            Dim db As DataTable = UDB.SelectTableSP("sp_svHoatDongDoanThe_CheckExits", ArrParam)
            ' Any returned row, whatever it holds, gives True, and an empty table gives False. If
            ' the table were Nothing, the Rows access would throw, and the Catch would pass that
            ' exception on.
            If db.Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

#Region "Insert"
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HoatDongDoanThe_DAL
    ''' Date Created: 17/9/09
    ''' Date Update: 17/9/09
    ''' </Remarks>
    ''' </summary>
    Public Function Insert_HoatDongDoanThe(ByVal obj As HoatDongDoanThe) As Integer
        Try                                   'Insert
            ' Four slots, matching the four fields of obj that a new record needs.
            Dim ArrParam(3) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            ArrParam(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            ArrParam(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            ArrParam(3) = New SqlParameter("@Noi_dung_hoat_dong", obj.Noi_dung_hoat_dong)
            ' The Integer from ExecuteSP is returned as is; its meaning is set by UDB and the
            ' procedure, not by this method.
            Return UDB.ExecuteSP("sp_svHoatDongDoanThe_Insert", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Update"
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HoatDongDoanThe_DAL
    ''' Date Created: 17/9/09
    ''' Date Update: 17/9/09
    ''' </Remarks>
    ''' <Mô tả>Update_HoatDongDoanThe</Mô tả>
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Function Update_HoatDongDoanThe(ByVal obj As HoatDongDoanThe) As Integer
        Try                           'Update 
            ' Sends the same four fields as Insert plus ID_hoat_dong_doan_the.
            ' Insert_HoatDongDoanThe never sets that property, so obj must already carry it, for
            ' example from a loaded row.
            Dim ArrParam(4) As SqlParameter
            ArrParam(0) = New SqlParameter("@ID_sv", obj.ID_sv)
            ArrParam(1) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
            ArrParam(2) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
            ArrParam(3) = New SqlParameter("@Noi_dung_hoat_dong", obj.Noi_dung_hoat_dong)
            ArrParam(4) = New SqlParameter("@ID_hoat_dong_doan_the", obj.ID_hoat_dong_doan_the)
            Return UDB.ExecuteSP("sp_svHoatDongDoanThe_Update", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Delete"
    ''' <summary>
    ''' <Remarks>
    ''' ModuleName: HoatDongDoanThe_DAL
    ''' Date Created: 17/9/09
    ''' Date Update: 17/9/09
    ''' </Remarks>
    ''' <Mô tả>Delete_HoatDongDoanThe</Mô tả>
    ''' </summary>
    ''' <returns>Integer</returns>
    Public Function Delete_HoatDongDoanThe(ByVal ID_hoat_dong_doan_the As Integer) As Integer
        Try                          'Delete
            Dim ArrParam(0) As SqlParameter
            ' Only the record id is needed to delete; ID_sv, Hoc_ky and Nam_hoc are not checked
            ' here.
            ArrParam(0) = New SqlParameter("@ID_hoat_dong_doan_the", ID_hoat_dong_doan_the)
            Return UDB.ExecuteSP("sp_svHoatDongDoanThe_Delete", ArrParam)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
End Namespace
End Namespace
