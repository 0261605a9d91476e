' Reads and writes DeTaiNghienCuuKhoaHoc records through named stored procedures. On each call it
' chooses between SQL Server and Oracle parameter objects by testing the shared gDBType setting.
' Every method builds a fixed-size parameter array and passes it with a procedure name to
' SelectTableSP for reads or ExecuteSP for writes. The helper's DataTable or Integer is returned
' as is; the check method instead reduces the returned table to a Boolean by counting its rows.
' The class keeps no fields, so its methods need no set order of calls and any instance behaves
' the same.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Entity.Entity
Imports GarviLin.Machine.UDB

Public Class DeTaiNghienCuuKhoaHoc_DAL

    ''' <summary>
    ''' Fetches by ID_de_tai alone and returns the procedure's DataTable directly. An unknown ID
    ''' gives whatever that procedure returns; no error is raised in this method.
    ''' </summary>
    Public Function Load_DeTaiNghienCuuKhoaHoc(ByVal ID_de_tai As Integer) As DataTable
        Try
            ' This provider test is repeated in every method that takes parameters. SqlParameter
            ' names carry an @ prefix and OracleParameter names a colon, while the procedure name
            ' is the same in both branches.
            If gDBType = DBTypeEnum.SqlDatabase Then
                ' Dim oParam(0) declares an upper bound of 0, so the array holds exactly one
                ' parameter. Likewise oParam(8) holds nine.
                Dim oParam(0) As SqlParameter
                oParam(0) = New SqlParameter("@ID_de_tai", ID_de_tai)
                Return SelectTableSP("sp_hrDeTaiNghienCuuKhoaHoc_Load", oParam)
            Else
                Dim oParam(0) As OracleParameter
                oParam(0) = New OracleParameter(":ID_de_tai", ID_de_tai)
                Return SelectTableSP("sp_hrDeTaiNghienCuuKhoaHoc_Load", oParam)
            End If
        Catch ex As Exception
            ' Any failure, whether in building parameters or inside the helper, is thrown again as
            ' the same exception object, so callers see the helper's exception type and get no
            ' return value.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Lists the records tied to one ID_can_bo. Passing an Integer selects this overload; calling
    ''' with no argument selects the unfiltered overload further down.
    ''' </summary>
    Public Function Load_DeTaiNghienCuuKhoaHoc_List(ByVal ID_can_bo As Integer) As DataTable
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(0) As SqlParameter
                oParam(0) = New SqlParameter("@ID_can_bo", ID_can_bo)
                Return SelectTableSP("sp_hrDeTaiNghienCuuKhoaHoc_Load_List", oParam)
            Else
                Dim oParam(0) As OracleParameter
                oParam(0) = New OracleParameter(":ID_can_bo", ID_can_bo)
                Return SelectTableSP("sp_hrDeTaiNghienCuuKhoaHoc_Load_List", oParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Needs no provider branch: with no parameters there are no provider-specific objects to
    ''' build, so only the procedure name is passed.
    ''' </summary>
    Public Function Load_DeTaiNghienCuuKhoaHoc_List_All() As DataTable
        Try
            Return SelectTableSP("sp_DeTaiNghienCuuKhoaHoc_Load_List_All")
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Shares its name with the ID_can_bo overload above but calls a different procedure and
    ''' applies no filter on this side.
    ''' </summary>
    Public Function Load_DeTaiNghienCuuKhoaHoc_List() As DataTable
        Try
            Return SelectTableSP("sp_DeTaiNghienCuuKhoaHoc_Load_List")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends nine fields of obj (indices 0 to 8) to the insert procedure and returns ExecuteSP's
    ''' Integer unchanged. No ID_de_tai is passed in.
    ''' </summary>
    Public Function Insert_DeTaiNghienCuuKhoaHoc(ByVal obj As DeTaiNghienCuuKhoaHoc) As Integer
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(8) As SqlParameter
                oParam(0) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                oParam(1) = New SqlParameter("@Ten_de_tai", obj.Ten_de_tai)
                oParam(2) = New SqlParameter("@Cap_thuc_hien_de_tai", obj.Cap_thuc_hien_de_tai)
                oParam(3) = New SqlParameter("@Chu_nhiem_de_tai", obj.Chu_nhiem_de_tai)
                oParam(4) = New SqlParameter("@Can_bo_tham_gia", obj.Can_bo_tham_gia)
                ' A date equal to Nothing is replaced by DBNull.Value so the column receives NULL.
                ' Both arms are wrapped in CObj because the If() operator needs one common type,
                ' and DBNull and a date share only Object.
                oParam(5) = New SqlParameter("@Tu_ngay_thuc_hien", If(obj.Tu_ngay_thuc_hien = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_thuc_hien)))
                oParam(6) = New SqlParameter("@Den_ngay_thuc_hien", If(obj.Den_ngay_thuc_hien = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_thuc_hien)))
                oParam(7) = New SqlParameter("@Ung_dung_de_tai", obj.Ung_dung_de_tai)
                oParam(8) = New SqlParameter("@Ghi_chu_de_tai", obj.Ghi_chu_de_tai)
                Return ExecuteSP("sp_hrDeTaiNghienCuuKhoaHoc_Insert", oParam)
            Else
                Dim oParam(8) As OracleParameter
                oParam(0) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                oParam(1) = New OracleParameter(":Ten_de_tai", obj.Ten_de_tai)
                oParam(2) = New OracleParameter(":Cap_thuc_hien_de_tai", obj.Cap_thuc_hien_de_tai)
                oParam(3) = New OracleParameter(":Chu_nhiem_de_tai", obj.Chu_nhiem_de_tai)
                oParam(4) = New OracleParameter(":Can_bo_tham_gia", obj.Can_bo_tham_gia)
                oParam(5) = New OracleParameter(":Tu_ngay_thuc_hien", If(obj.Tu_ngay_thuc_hien = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_thuc_hien)))
                oParam(6) = New OracleParameter(":Den_ngay_thuc_hien", If(obj.Den_ngay_thuc_hien = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_thuc_hien)))
                oParam(7) = New OracleParameter(":Ung_dung_de_tai", obj.Ung_dung_de_tai)
                oParam(8) = New OracleParameter(":Ghi_chu_de_tai", obj.Ghi_chu_de_tai)
                Return ExecuteSP("sp_hrDeTaiNghienCuuKhoaHoc_Insert", oParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The key comes as a separate argument rather than from obj and goes first. The same nine
    ''' fields Insert sends follow it, giving ten parameters (upper bound 9).
    ''' </summary>
    Public Function Update_DeTaiNghienCuuKhoaHoc(ByVal obj As DeTaiNghienCuuKhoaHoc, ByVal ID_de_tai As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(9) As SqlParameter
                oParam(0) = New SqlParameter("@ID_de_tai", ID_de_tai)
                oParam(1) = New SqlParameter("@ID_can_bo", obj.ID_can_bo)
                oParam(2) = New SqlParameter("@Ten_de_tai", obj.Ten_de_tai)
                oParam(3) = New SqlParameter("@Cap_thuc_hien_de_tai", obj.Cap_thuc_hien_de_tai)
                oParam(4) = New SqlParameter("@Chu_nhiem_de_tai", obj.Chu_nhiem_de_tai)
                oParam(5) = New SqlParameter("@Can_bo_tham_gia", obj.Can_bo_tham_gia)
                oParam(6) = New SqlParameter("@Tu_ngay_thuc_hien", If(obj.Tu_ngay_thuc_hien = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_thuc_hien)))
                oParam(7) = New SqlParameter("@Den_ngay_thuc_hien", If(obj.Den_ngay_thuc_hien = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_thuc_hien)))
                oParam(8) = New SqlParameter("@Ung_dung_de_tai", obj.Ung_dung_de_tai)
                oParam(9) = New SqlParameter("@Ghi_chu_de_tai", obj.Ghi_chu_de_tai)
                Return ExecuteSP("sp_hrDeTaiNghienCuuKhoaHoc_Update", oParam)
            Else
                Dim oParam(9) As OracleParameter
                oParam(0) = New OracleParameter(":ID_de_tai", ID_de_tai)
                oParam(1) = New OracleParameter(":ID_can_bo", obj.ID_can_bo)
                oParam(2) = New OracleParameter(":Ten_de_tai", obj.Ten_de_tai)
                oParam(3) = New OracleParameter(":Cap_thuc_hien_de_tai", obj.Cap_thuc_hien_de_tai)
                oParam(4) = New OracleParameter(":Chu_nhiem_de_tai", obj.Chu_nhiem_de_tai)
                oParam(5) = New OracleParameter(":Can_bo_tham_gia", obj.Can_bo_tham_gia)
                oParam(6) = New OracleParameter(":Tu_ngay_thuc_hien", If(obj.Tu_ngay_thuc_hien = Nothing, CObj(DBNull.Value), CObj(obj.Tu_ngay_thuc_hien)))
                oParam(7) = New OracleParameter(":Den_ngay_thuc_hien", If(obj.Den_ngay_thuc_hien = Nothing, CObj(DBNull.Value), CObj(obj.Den_ngay_thuc_hien)))
                oParam(8) = New OracleParameter(":Ung_dung_de_tai", obj.Ung_dung_de_tai)
                oParam(9) = New OracleParameter(":Ghi_chu_de_tai", obj.Ghi_chu_de_tai)
                Return ExecuteSP("sp_hrDeTaiNghienCuuKhoaHoc_Update", oParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Removes by ID_de_tai alone and returns ExecuteSP's Integer as is.
    ''' </summary>
    Public Function Delete_DeTaiNghienCuuKhoaHoc(ByVal ID_de_tai As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(0) As SqlParameter
                oParam(0) = New SqlParameter("@ID_de_tai", ID_de_tai)
                Return ExecuteSP("sp_hrDeTaiNghienCuuKhoaHoc_Delete", oParam)
            Else
                Dim oParam(0) As OracleParameter
                oParam(0) = New OracleParameter(":ID_de_tai", ID_de_tai)
                Return ExecuteSP("sp_hrDeTaiNghienCuuKhoaHoc_Delete", oParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Runs the check procedure and returns True when it yields at least one row, False for zero
    ''' rows. Any non-empty result counts as existing, whatever its columns hold.
    ''' </summary>
    Public Function CheckExist_DeTaiNghienCuuKhoaHoc(ByVal ID_de_tai As Integer) As Boolean
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(0) As SqlParameter
                oParam(0) = New SqlParameter("@ID_de_tai", ID_de_tai)

                ' The table is inspected only for its row count; none of its columns is read.
                Dim oDataTable As DataTable
                oDataTable = SelectTableSP("sp_hrDeTaiNghienCuuKhoaHoc_CheckExist", oParam)

                If oDataTable.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
                Dim oParam(0) As OracleParameter
                oParam(0) = New OracleParameter(":ID_de_tai", ID_de_tai)

                Dim oDataTable As DataTable
                oDataTable = SelectTableSP("sp_hrDeTaiNghienCuuKhoaHoc_CheckExist", oParam)

                If oDataTable.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function GetMaxID_DeTaiNghienCuuKhoaHoc(ByVal ID_de_tai As Integer) As Integer
        Try
            If gDBType = DBTypeEnum.SqlDatabase Then
                Dim oParam(0) As SqlParameter
                oParam(0) = New SqlParameter("@ID_de_tai", ID_de_tai)

                Dim oDataTable As DataTable
                oDataTable = SelectTableSP("sp_hrDeTaiNghienCuuKhoaHoc_GetMaxID", oParam)

                If oDataTable.Rows.Count > 0 Then
                    Return -1
                Else
                    Return 0
                End If
            Else
                Dim oParam(0) As OracleParameter
                oParam(0) = New OracleParameter(":ID_de_tai", ID_de_tai)

                Dim oDataTable As DataTable
                oDataTable = SelectTableSP("sp_hrDeTaiNghienCuuKhoaHoc_GetMaxID", oParam)

                If oDataTable.Rows.Count > 0 Then
                    Return -1
                Else
                    Return 0
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
