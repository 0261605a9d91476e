Imports GarviLin.Entity.Entity
Imports GarviLin.MarkCore.Entity
Imports GarviLin.Machine
Imports System.Data.SqlClient
Imports System.Data.OracleClient

''' <summary>
''' Reports for the classes described by a Lop. Every method reads ID_he, ID_khoa, Khoa_hoc and
''' dsID_lop from the Lop, sends them to a stored procedure and returns the rows as a DataTable.
''' </summary>
Public Class ThongKeSinhVienThieuDiemThanhPhanVaDiemThi_DAL

#Region "Method Khong Dung Noi Nua"

    ''' <summary>
    ''' This uses the same Lop filters as the reports below but has no term or subject, so only
    ''' these four values reach the procedure.
    ''' </summary>
    Public Function ThongKe_SinhVienHocVuotMon_NhomTuChon_Load_List(ByVal objLop As Lop) As DataTable
        Try
            ' arrP(3) sets the upper bound, so the array holds four parameters at indexes 0 to 3.
            ' Every slot must be filled before the call.
            Dim arrP(3) As SqlParameter
            arrP(0) = New SqlParameter("@ID_he", objLop.ID_he)
            arrP(1) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            arrP(2) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            arrP(3) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            Return UDB.SelectTableSP("sp_svThongKe_SinhVienHocVuot_NhomTuChon_Load_List", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Method Dung Chung"

    ''' <summary>
    ''' Load danh sach sinh vien thieu diem thanh phan cua mot mon hoc nao do ma ho chua du diem va minh chua xoa
    ''' </summary>
    ''' <param name="Hoc_ky"></param>
    ''' <param name="Nam_hoc"></param>
    ''' <param name="objLop"></param>
    ''' <param name="ID_mon"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ThongKe_SinhVienThieuDiemThanhPhan_Load_List(ByVal Hoc_ky As Integer, _
                                                                 ByVal Nam_hoc As String, _
                                                                 ByVal objLop As Lop, _
                                                                 ByVal ID_mon As Integer) As DataTable
        ' A Nothing objLop fails on the first property read, and the NullReferenceException
        ' reaches the caller through the Catch.
        Try
            ' Seven parameters, at indexes 0 to 6. The two methods below build the same seven and
            ' differ only in the procedure name, so a change to the filter set must be made in all
            ' three.
            Dim arrP(6) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(2) = New SqlParameter("@ID_he", objLop.ID_he)
            arrP(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            arrP(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            ' dsID_lop is sent as a single string. Nothing here splits or checks it, so its layout
            ' is whatever the procedure parses.
            arrP(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            arrP(6) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svThongKe_SinhVienThieuDiemThanhPhan_Load_List", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load danh sach sinh vien thi thanh phan mon hoc
    ''' Lop hoc va Mon hoc
    ''' </summary>
    ''' <param name="Hoc_ky"></param>
    ''' <param name="Nam_hoc"></param>
    ''' <param name="objLop"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ThongKe_SinhVienThanhPhanMon_Load_List(ByVal Hoc_ky As Integer, _
                                                           ByVal Nam_hoc As String, _
                                                           ByVal objLop As Lop, _
                                                           ByVal ID_mon As Integer) As DataTable
        Try
            Dim arrP(6) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(2) = New SqlParameter("@ID_he", objLop.ID_he)
            arrP(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            arrP(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            arrP(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            arrP(6) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svThongKe_SinhVienThanhPhanMon_Load_List", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Load danh sach sinh vien thieu diem thi cua mot mon hoc nao do ma ho chua du diem thi va minh chua xoa
    ''' Lop hoc va Mon hoc
    ''' </summary>
    ''' <param name="Hoc_ky"></param>
    ''' <param name="Nam_hoc"></param>
    ''' <param name="objLop"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ThongKe_SinhVienThieuDiemThi_Load_List(ByVal Hoc_ky As Integer, _
                                                           ByVal Nam_hoc As String, _
                                                           ByVal objLop As Lop, _
                                                           ByVal ID_mon As Integer) As DataTable
        Try
            Dim arrP(6) As SqlParameter
            arrP(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrP(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrP(2) = New SqlParameter("@ID_he", objLop.ID_he)
            arrP(3) = New SqlParameter("@ID_khoa", objLop.ID_khoa)
            arrP(4) = New SqlParameter("@Khoa_hoc", objLop.Khoa_hoc)
            arrP(5) = New SqlParameter("@dsID_lop", objLop.dsID_lop)
            arrP(6) = New SqlParameter("@ID_mon", ID_mon)
            Return UDB.SelectTableSP("sp_svThongKe_SinhVienThieuDiemThi_Load_List", arrP)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
