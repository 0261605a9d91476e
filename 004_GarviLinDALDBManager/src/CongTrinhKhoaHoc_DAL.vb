' Wraps the sp_hrCongTrinhKhoaHoc_* stored procedures for records keyed by ID_cong_trinh_khoa_hoc
' and grouped under an ID_can_bo. Each call that takes parameters reads the global gDBType. It
' builds SqlParameter objects with @ names for TDBType.SQL and OracleParameter objects with :
' names otherwise, then passes the same procedure name to UDB. Loads and the existence check go
' through SelectTableSP, while insert, update and delete go through ExecuteSP, whose Integer is
' returned unchanged. Both provider branches store an unset Ngay_cong_bo (Date.MinValue) as
' DBNull.Value. No state is kept between calls.
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Public Class CongTrinhKhoaHoc_DAL
    ''' <summary>
    ''' Sends both the owner ID_can_bo and the record key to sp_hrCongTrinhKhoaHoc_Load, so the
    ''' procedure receives the pair; the DataTable comes back untouched.
    ''' </summary>
    Public Function Load_CongTrinhKhoaHoc(ByVal ID_can_bo As Integer, ByVal ID_cong_trinh_khoa_hoc As Integer) As DataTable
        Try
            If gDBType = TDBType.SQL Then
                ' Parameters(1) is a two-element array, and both branches use the same index
                ' order.
                Dim Parameters(1) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Parameters(1) = New SqlClient.SqlParameter("@ID_cong_trinh_khoa_hoc", ID_cong_trinh_khoa_hoc)
                Return UDB.SelectTableSP("sp_hrCongTrinhKhoaHoc_Load", Parameters)
            Else
                Dim Parameters(1) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Parameters(1) = New OracleClient.OracleParameter(":ID_cong_trinh_khoa_hoc", ID_cong_trinh_khoa_hoc)
                Return UDB.SelectTableSP("sp_hrCongTrinhKhoaHoc_Load", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists the records for one ID_can_bo through sp_hrCongTrinhKhoaHoc_Load_List.
    ''' </summary>
    Public Function Load_CongTrinhKhoaHoc_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = TDBType.SQL Then
                Dim Parameters(0) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrCongTrinhKhoaHoc_Load_List", Parameters)
            Else
                Dim Parameters(0) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.SelectTableSP("sp_hrCongTrinhKhoaHoc_Load_List", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Sends no parameters, hence there is no branch on gDBType.
    ''' </summary>
    Public Function Load_CongTrinhKhoaHoc_List_All() As DataTable
        Try
            Return UDB.SelectTableSP("sp_hrCongTrinhKhoaHoc_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Inserts from obj alone: no record key is sent, and ID_can_bo is read straight from
    ''' obj.ID_can_bo with no conversion. It returns ExecuteSP's Integer result.
    ''' </summary>
    Public Function Insert_CongTrinhKhoaHoc(ByVal obj As CongTrinhKhoaHoc) As Integer
        Try
            If gDBType = TDBType.SQL Then
                ' Seven slots, indexes 0 to 6. The note goes out under the name Ghi_chu but is
                ' read from obj.Ghi_chu_ct_khoa_hoc, so renaming either side must keep that
                ' pairing in both branches.
                Dim Parameters(6) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@Ten_cong_trinh_khoa_hoc", obj.Ten_cong_trinh_khoa_hoc)

                Parameters(1) = New SqlClient.SqlParameter("@Noi_cong_bo", obj.Noi_cong_bo)
                ' An unset publication date (Date.MinValue) is stored as null, for the same
                ' datetime-range reason as the end date in CongTacTrongNuoc_DAL; any other date is
                ' passed through.
                If obj.Ngay_cong_bo = Date.MinValue Then
                    Parameters(2) = New SqlClient.SqlParameter("@Ngay_cong_bo", DBNull.Value)
                Else
                    Parameters(2) = New SqlClient.SqlParameter("@Ngay_cong_bo", obj.Ngay_cong_bo)
                End If
                Parameters(3) = New SqlClient.SqlParameter("@Nam_thuc_hien", obj.Nam_thuc_hien)
                Parameters(4) = New SqlClient.SqlParameter("@Can_bo_tham_gia", obj.Can_bo_tham_gia)
                Parameters(5) = New SqlClient.SqlParameter("@Ghi_chu", obj.Ghi_chu_ct_khoa_hoc)
                Parameters(6) = New SqlClient.SqlParameter("@ID_can_bo", obj.ID_can_bo)
                Return UDB.ExecuteSP("sp_hrCongTrinhKhoaHoc_Insert", Parameters)
            Else
                Dim Parameters(6) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":Ten_cong_trinh_khoa_hoc", obj.Ten_cong_trinh_khoa_hoc)
                Parameters(1) = New OracleClient.OracleParameter(":Noi_cong_bo", obj.Noi_cong_bo)
                ' The inline If wraps both results in CObj because DBNull and Date share no common
                ' type but Object; this applies the SQL branch's null mapping in one expression.
                Parameters(2) = New OracleClient.OracleParameter(":Ngay_cong_bo", If(obj.Ngay_cong_bo = Date.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_cong_bo)))
                Parameters(3) = New OracleClient.OracleParameter(":Nam_thuc_hien", obj.Nam_thuc_hien)
                Parameters(4) = New OracleClient.OracleParameter(":Can_bo_tham_gia", obj.Can_bo_tham_gia)
                Parameters(5) = New OracleClient.OracleParameter(":Ghi_chu", obj.Ghi_chu_ct_khoa_hoc)
                Parameters(6) = New OracleClient.OracleParameter(":ID_can_bo", obj.ID_can_bo)
                Return UDB.ExecuteSP("sp_hrCongTrinhKhoaHoc_Insert", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Updates a work. The work ID comes from the ID_cong_trinh_khoa_hoc argument and the staff
    ''' ID from the ID_can_bo argument; neither is read from obj.
    ''' </summary>
    Public Function Update_CongTrinhKhoaHoc(ByVal obj As CongTrinhKhoaHoc, ByVal ID_can_bo As Integer, ByVal ID_cong_trinh_khoa_hoc As Integer) As Integer
        Try
            If gDBType = TDBType.SQL Then
                ' Eight slots: the key takes index 0, the Insert fields follow at 1 to 6, and
                ' ID_can_bo moves to the end at index 7. Both argument IDs therefore frame the
                ' fields taken from obj.
                Dim Parameters(7) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_cong_trinh_khoa_hoc", ID_cong_trinh_khoa_hoc)
                Parameters(1) = New SqlClient.SqlParameter("@Ten_cong_trinh_khoa_hoc", obj.Ten_cong_trinh_khoa_hoc)

                Parameters(2) = New SqlClient.SqlParameter("@Noi_cong_bo", obj.Noi_cong_bo)
                ' Applies the same Date.MinValue-to-DBNull rule as Insert, at index 3 here because
                ' the key sits in front.
                If obj.Ngay_cong_bo = Date.MinValue Then
                    Parameters(3) = New SqlClient.SqlParameter("@Ngay_cong_bo", DBNull.Value)
                Else
                    Parameters(3) = New SqlClient.SqlParameter("@Ngay_cong_bo", obj.Ngay_cong_bo)
                End If
                Parameters(4) = New SqlClient.SqlParameter("@Nam_thuc_hien", obj.Nam_thuc_hien)
                Parameters(5) = New SqlClient.SqlParameter("@Can_bo_tham_gia", obj.Can_bo_tham_gia)
                Parameters(6) = New SqlClient.SqlParameter("@Ghi_chu", obj.Ghi_chu_ct_khoa_hoc)
                Parameters(7) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrCongTrinhKhoaHoc_Update", Parameters)
            Else
                Dim Parameters(7) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_cong_trinh_khoa_hoc", ID_cong_trinh_khoa_hoc)
                Parameters(1) = New OracleClient.OracleParameter(":Ten_cong_trinh_khoa_hoc", obj.Ten_cong_trinh_khoa_hoc)
                Parameters(2) = New OracleClient.OracleParameter(":Noi_cong_bo", obj.Noi_cong_bo)
                Parameters(3) = New OracleClient.OracleParameter(":Ngay_cong_bo", If(obj.Ngay_cong_bo = Date.MinValue, CObj(DBNull.Value), CObj(obj.Ngay_cong_bo)))
                Parameters(4) = New OracleClient.OracleParameter(":Nam_thuc_hien", obj.Nam_thuc_hien)
                Parameters(5) = New OracleClient.OracleParameter(":Can_bo_tham_gia", obj.Can_bo_tham_gia)
                Parameters(6) = New OracleClient.OracleParameter(":Ghi_chu", obj.Ghi_chu_ct_khoa_hoc)
                Parameters(7) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Return UDB.ExecuteSP("sp_hrCongTrinhKhoaHoc_Update", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only ID_cong_trinh_khoa_hoc is sent to sp_hrCongTrinhKhoaHoc_Delete; the ID_can_bo argument
    ''' is not passed to the procedure.
    ''' </summary>
    Public Function Delete_CongTrinhKhoaHoc(ByVal ID_can_bo As Integer, ByVal ID_cong_trinh_khoa_hoc As Integer) As Integer
        Try
            If gDBType = TDBType.SQL Then
                Dim Parameters(0) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_cong_trinh_khoa_hoc", ID_cong_trinh_khoa_hoc)
                Return UDB.ExecuteSP("sp_hrCongTrinhKhoaHoc_Delete", Parameters)
            Else
                Dim Parameters(0) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_cong_trinh_khoa_hoc", ID_cong_trinh_khoa_hoc)
                Return UDB.ExecuteSP("sp_hrCongTrinhKhoaHoc_Delete", Parameters)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True when sp_hrCongTrinhKhoaHoc_CheckExist returns one or more rows for the
    ''' ID_can_bo and record-key pair, and False for zero rows; only Rows.Count is read.
    ''' </summary>
    Public Function CheckExist_CongTrinhKhoaHoc(ByVal ID_can_bo As Integer, ByVal ID_cong_trinh_khoa_hoc As Integer) As Boolean
        Try
            If gDBType = TDBType.SQL Then
                Dim Parameters(1) As SqlClient.SqlParameter
                Parameters(0) = New SqlClient.SqlParameter("@ID_can_bo", ID_can_bo)
                Parameters(1) = New SqlClient.SqlParameter("@ID_cong_trinh_khoa_hoc", ID_cong_trinh_khoa_hoc)
                Dim rows As DataTable = UDB.SelectTableSP("sp_hrCongTrinhKhoaHoc_CheckExist", Parameters)
                If rows.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            Else
                Dim Parameters(1) As OracleClient.OracleParameter
                Parameters(0) = New OracleClient.OracleParameter(":ID_can_bo", ID_can_bo)
                Parameters(1) = New OracleClient.OracleParameter(":ID_cong_trinh_khoa_hoc", ID_cong_trinh_khoa_hoc)
                Dim rows As DataTable = UDB.SelectTableSP("sp_hrCongTrinhKhoaHoc_CheckExist", Parameters)
                If rows.Rows.Count > 0 Then
                    Return True
                End If
                Return False
            End If
        Catch ex As Exception
            ' Exceptions from the parameter constructors or from UDB reach the caller from every
            ' method in this class.
            Throw ex
        End Try
    End Function
End Class
