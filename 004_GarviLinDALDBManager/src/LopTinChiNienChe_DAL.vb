' Passes filter values to named stored procedures through UDB and hands the results straight back.
' The load methods return the DataTable from UDB.SelectTableSP. The insert, update and delete
' methods return the integer from UDB.ExecuteSP. The two existence checks turn a returned table
' into a Boolean. Each method builds its own SqlParameter array whose names must match the
' procedure's declared parameters, so renaming or adding an argument means changing both this code
' and the procedure. The methods share no state beyond UDB and gDBType, and any exception is
' caught and thrown again to the caller.
Imports GarviLin.Entity
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine

''' <summary>
''' The class declares no fields, so one instance can serve any number of calls in any order;
''' nothing set by one method is read by another.
''' </summary>
Public Class LopTinChiNienChe_DAL
#Region " Load data "
    ''' <summary>
    ''' Five filters go to the procedure in the order ID_he, ID_khoa, Khoa_hoc, ID_nganh,
    ''' ID_chuyen_nganh. Unlike the methods after it, this one takes ID_nganh and no Ky_dang_ky.
    ''' </summary>
    Public Function Load_DanhSach_LopHanhChinh_ChuyenNganh_List(ByVal ID_he As Integer, _
        ByVal ID_khoa As Integer, ByVal Khoa_hoc As Integer, ByVal ID_nganh As Integer, ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            ' Visual Basic array bounds are upper indexes, so params(4) gives five slots, indexes
            ' 0 to 4, one for each argument.
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@ID_he", ID_he)
            params(1) = New SqlParameter("@ID_khoa", ID_khoa)
            params(2) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(3) = New SqlParameter("@ID_nganh", ID_nganh)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_svLop_Load_LopChuyenNganh", params)
        Catch ex As Exception
            ' Rethrowing leaves every database error to the caller, so this method either returns
            ' a table or throws, and never substitutes an empty table for a failure.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This method, the four KeHoachMon loaders and Load_SukiensTinChi_TKBChiTiet all take the same
    ''' five filters led by Ky_dang_ky. They build identical parameter arrays and differ only in the
    ''' procedure they name.
    ''' </summary>
    Public Function Load_DanhSach_LopNienChe_List(ByVal Ky_dang_ky As Integer, _
     ByVal ID_he As Integer, _
    ByVal ID_khoa As Integer, _
    ByVal Khoa_hoc As Integer, _
    ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_he", ID_he)
            params(2) = New SqlParameter("@ID_khoa", ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_LopNienChe", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The result's columns are set by sp_tkbLopTinChiNienChe_Load_KeHoachMon, which receives
    ''' exactly the same five values as Load_DanhSach_LopNienChe_List.
    ''' </summary>
    Public Function Load_DanhSach_LopNienChe_KeHoachMonTheoLop_List(ByVal Ky_dang_ky As Integer, _
 ByVal ID_he As Integer, _
ByVal ID_khoa As Integer, _
ByVal Khoa_hoc As Integer, _
ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_he", ID_he)
            params(2) = New SqlParameter("@ID_khoa", ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_KeHoachMon", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The parameter set is the same as its neighbours, but the procedure comes from the
    ''' sp_tkbSukiensTinChi family rather than sp_tkbLopTinChiNienChe.
    ''' </summary>
    Public Function Load_SukiensTinChi_TKBChiTiet(ByVal Ky_dang_ky As Integer, _
     ByVal ID_he As Integer, _
    ByVal ID_khoa As Integer, _
    ByVal Khoa_hoc As Integer, _
    ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_he", ID_he)
            params(2) = New SqlParameter("@ID_khoa", ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_tkbSukiensTinChi_Load_TKBChiTiet", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This loader differs from the other KeHoachMon loaders only by the procedure suffix
    ''' TheoKhoaHocKhoa.
    ''' </summary>
    Public Function Load_DanhSach_LopNienChe_KeHoachMonTheoKhoaHocKhoa_List(ByVal Ky_dang_ky As Integer, _
 ByVal ID_he As Integer, _
ByVal ID_khoa As Integer, _
ByVal Khoa_hoc As Integer, _
ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_he", ID_he)
            params(2) = New SqlParameter("@ID_khoa", ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoKhoaHocKhoa", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only the procedure suffix TheoHocPhan differs here, so any change to the shared five
    ''' parameters must be made in each of these sibling methods.
    ''' </summary>
    Public Function Load_DanhSach_LopNienChe_KeHoachMonTheoHocPhan_List(ByVal Ky_dang_ky As Integer, _
 ByVal ID_he As Integer, _
ByVal ID_khoa As Integer, _
ByVal Khoa_hoc As Integer, _
ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_he", ID_he)
            params(2) = New SqlParameter("@ID_khoa", ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoHocPhan", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only the procedure suffix TheoGiangVien differs. Callers pick among these siblings only by
    ''' which procedure they want, since the inputs are the same.
    ''' </summary>
    Public Function Load_DanhSach_LopNienChe_KeHoachMonTheoGiangVien_List(ByVal Ky_dang_ky As Integer, _
ByVal ID_he As Integer, _
ByVal ID_khoa As Integer, _
ByVal Khoa_hoc As Integer, _
ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_he", ID_he)
            params(2) = New SqlParameter("@ID_khoa", ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoGiangVien", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only the procedure suffix differs here. The method name spells Phonghoc, while the procedure
    ''' string spells PhongHoc.
    ''' </summary>
    Public Function Load_DanhSach_LopNienChe_KeHoachMonTheoPhonghoc_List(ByVal Ky_dang_ky As Integer, _
ByVal ID_he As Integer, _
ByVal ID_khoa As Integer, _
ByVal Khoa_hoc As Integer, _
ByVal ID_chuyen_nganh As Integer) As DataTable
        Try
            Dim params(4) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_he", ID_he)
            params(2) = New SqlParameter("@ID_khoa", ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_KeHoachMonTheoPhongHoc", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' ID_lop_nc is added as a sixth parameter, so the array is dimensioned (5) to give indexes 0
    ''' to 5.
    ''' </summary>
    Public Function Load_KeHoach_LopTinChi_List(ByVal Ky_dang_ky As Integer, _
     ByVal ID_he As Integer, _
    ByVal ID_khoa As Integer, _
    ByVal Khoa_hoc As Integer, _
    ByVal ID_chuyen_nganh As Integer, _
    ByVal ID_lop_nc As Integer) As DataTable
        Try
            Dim params(5) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_he", ID_he)
            params(2) = New SqlParameter("@ID_khoa", ID_khoa)
            params(3) = New SqlParameter("@Khoa_hoc", Khoa_hoc)
            params(4) = New SqlParameter("@ID_chuyen_nganh", ID_chuyen_nganh)
            params(5) = New SqlParameter("@ID_lop_nc", ID_lop_nc)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_LopTinChi", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only Ky_dang_ky and ID_lop_nc are sent, so the four filters used above play no part in this
    ''' query.
    ''' </summary>
    Public Function Load_KeHoach_LopNienChe_List(ByVal Ky_dang_ky As Integer, _
    ByVal ID_lop_nc As Integer) As DataTable
        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_lop_nc", ID_lop_nc)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_KeHoach", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' This method takes the same two arguments as Load_KeHoach_LopNienChe_List and differs only by
    ''' calling the _ChuyenNganh_ procedure.
    ''' </summary>
    Public Function Load_KeHoach_LopNienChe_ChuyenNganh_List(ByVal Ky_dang_ky As Integer, _
    ByVal ID_lop_nc As Integer) As DataTable
        Try
            Dim params(1) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            params(1) = New SqlParameter("@ID_lop_nc", ID_lop_nc)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_ChuyenNganh_Load_KeHoach", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Ky_dang_ky is the only filter. params(0) is still a one-element array because
    ''' UDB.SelectTableSP is given parameters as an array here.
    ''' </summary>
    Public Function Load_KeHoach_LopNienCheTinChi_List(ByVal Ky_dang_ky As Integer) As DataTable
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_LopNienCheTinChi", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The lookup is by ID_mon_tc alone, with no term or other filter passed.
    ''' </summary>
    Public Function Load_DanhSach_LopNienChe_MonTinChi_List(ByVal ID_mon_tc As Integer) As DataTable
        Try
            Dim params(0) As SqlParameter

            params(0) = New SqlParameter("@ID_mon_tc", ID_mon_tc)
            Return UDB.SelectTableSP("sp_tkbLopTinChiNienChe_Load_LopNienCheMonTinChi", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Insert data "
    Public Function Insert_LopTinChiNienChe(ByVal ID_lop_tc As Integer, ByVal ID_lop_nc As Integer) As Integer
        Try
            ' The parameters are built and the procedure is run only inside the gDBType = 0
            ' branch.
            If gDBType = 0 Then
                Dim param(1) As SqlParameter
                param(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                param(1) = New SqlParameter("@ID_lop_nc", ID_lop_nc)

                ' The value UDB.ExecuteSP reports is returned unchanged. This method adds no check
                ' on whether the pair already exists; CheckExist_LopTinChiNienChe is the separate
                ' call for that.
                Dim count As Integer = UDB.ExecuteSP("sp_tkbLopTinChiNienChe_Insert", param)
                Return count
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Delete data "
    ''' <summary>
    ''' The link is identified by both IDs, the same key that Insert_LopTinChiNienChe and
    ''' CheckExist_LopTinChiNienChe take.
    ''' </summary>
    Public Function Delete_LopTinChiNienChe(ByVal ID_lop_tc As Integer, ByVal ID_lop_nc As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim param(1) As SqlParameter
                param(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                param(1) = New SqlParameter("@ID_lop_nc", ID_lop_nc)

                Dim count As Integer = UDB.ExecuteSP("sp_tkbLopTinChiNienChe_Delete", param)
                Return count
            Else

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Check exist data "
    Public Function CheckExist_LopTinChiNienChe(ByVal ID_lop_tc As Integer, ByVal ID_lop_nc As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim param(1) As SqlParameter
                param(0) = New SqlParameter("@ID_lop_tc", ID_lop_tc)
                param(1) = New SqlParameter("@ID_lop_nc", ID_lop_nc)
                Dim dt As DataTable = UDB.SelectTableSP("sp_tkbLopTinChiNienChe_CheckExist", param)
                ' Existence is judged by row count, not by any cell value. Any returned row, even
                ' one holding 0, gives True, and an empty table gives False.
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Lop nien che ghi chu "
    ''' <summary>
    ''' Unlike the other methods in this region, this loader does not test gDBType before building
    ''' its parameter.
    ''' </summary>
    Public Function Load_DanhSach_LopNienCheGhiChu_List(ByVal Ky_dang_ky As Integer) As DataTable
        Try
            Dim params(0) As SqlParameter
            params(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
            Return UDB.SelectTableSP("sp_tkbLopNienCheGhiChu_Load_List", params)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' SqlParameter infers each parameter's type from the value passed, so Noi_dung_ghi_chu goes as
    ''' a string and the two IDs go as integers.
    ''' </summary>
    Public Function Insert_LopNienCheGhiChu(ByVal Ky_dang_ky As Integer, ByVal ID_lop As Integer, ByVal Noi_dung_ghi_chu As String) As Integer
        Try
            If gDBType = 0 Then
                Dim param(2) As SqlParameter
                param(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
                param(1) = New SqlParameter("@ID_lop", ID_lop)
                param(2) = New SqlParameter("@Noi_dung_ghi_chu", Noi_dung_ghi_chu)
                Dim count As Integer = UDB.ExecuteSP("sp_tkbLopNienCheGhiChu_Insert", param)
                Return count
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Update addresses a note by the same Ky_dang_ky and ID_lop pair as Insert, while
    ''' Delete_LopNienCheGhiChu addresses it by ID_lop_nc_ghi_chu instead.
    ''' </summary>
    Public Function Update_LopNienCheGhiChu(ByVal Ky_dang_ky As Integer, ByVal ID_lop As Integer, ByVal Noi_dung_ghi_chu As String) As Integer
        Try
            If gDBType = 0 Then
                Dim param(2) As SqlParameter
                param(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
                param(1) = New SqlParameter("@ID_lop", ID_lop)
                param(2) = New SqlParameter("@Noi_dung_ghi_chu", Noi_dung_ghi_chu)
                Dim count As Integer = UDB.ExecuteSP("sp_tkbLopNienCheGhiChu_Update", param)
                Return count
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Delete_LopNienCheGhiChu(ByVal ID_lop_nc_ghi_chu As Integer) As Integer
        Try
            If gDBType = 0 Then
                Dim param(0) As SqlParameter
                param(0) = New SqlParameter("@ID_lop_nc_ghi_chu", ID_lop_nc_ghi_chu)
                Dim count As Integer = UDB.ExecuteSP("sp_tkbLopNienCheGhiChu_Delete", param)
                Return count
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' This uses the same row-count test as CheckExist_LopTinChiNienChe, keyed by the Ky_dang_ky
    ''' and ID_lop pair that Insert and Update take.
    ''' </summary>
    Public Function CheckExist_LopNienCheGhiChu(ByVal Ky_dang_ky As Integer, ByVal ID_lop As Integer) As Boolean
        Try
            If gDBType = 0 Then
                Dim param(1) As SqlParameter
                param(0) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
                param(1) = New SqlParameter("@ID_lop", ID_lop)
                Dim dt As DataTable = UDB.SelectTableSP("sp_tkbLopNienCheGhiChu_CheckExist", param)
                If dt.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
