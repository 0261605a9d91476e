' Exposes one Shared loader per kind of student statistics report, each returning a DataTable for
' a given Entity.Lop. Every method follows the same path: it creates a new SinhVienThongKeDAL,
' calls the DAL method of the same name with the caller's objLop, and hands back the resulting
' table. No state is kept between calls, so the methods can be called in any order.
Imports GarviLin.MarkCore.DBManager
Imports GarviLin.MarkCore.DBManager.DBAccess

Namespace Business
''' <summary>
''' Holds no fields, so callers use the class name directly and never need an instance.
''' </summary>
Public Class SinhVienThongKe
    ''' <summary>
    ''' The objLop argument is not checked here, so a Nothing value is passed straight on to the
    ''' DAL.
    ''' </summary>
    Public Shared Function Load_DanhSachThongKeSinhVienTheoLop(ByVal objLop As Entity.Lop) As DataTable
        Try
            ' A fresh DAL object is built on every call, so nothing is shared between two report
            ' loads.
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            ' The returned table is not inspected or changed, so an empty or Nothing result
            ' reaches the caller as it is.
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoLop(objLop)
            Return dt
        Catch ex As Exception
            ' The caught exception is thrown again, so a failure in the DAL still reaches the
            ' caller instead of becoming an empty result.
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Receives the same Entity.Lop type as the other loaders and passes the whole object on, not
    ''' any single field.
    ''' </summary>
    Public Shared Function Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoKhoaKhoaHocNganh(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoKhoaKhoaHoc(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function Load_DanhSachThongKeSinhVienTheoKhoa(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoKhoa(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Calls Load_DanhSachThongKeSinhVienTheoKhoaHoc on the DAL, a different method from
    ''' Load_DanhSachThongKeSinhVienTheoKhoa just above.
    ''' </summary>
    Public Shared Function Load_DanhSachThongKeSinhVienTheoKhoaHoc(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoKhoaHoc(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function Load_DanhSachThongKeSinhVienTheoNganh(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoNganh(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function Load_DanhSachThongKeSinhVienTheoHeDaoTao(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoHeDaoTao(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Like every loader here, this method differs from the others only in the DAL method it calls.
    ''' </summary>
    Public Shared Function Load_DanhSachThongKeSinhVienTheoHocPhan(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoHocPhan(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function Load_DanhSachThongKeSinhVienTheoTinhTP(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoTinhTP(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function Load_DanhSachThongKeSinhVienTheoQuanHuyen(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoQuanHuyen(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Shared Function Load_DanhSachThongKeSinhVienTheoXaPhuong(ByVal objLop As Entity.Lop) As DataTable
        Try
            Dim ObjSinhVienThongKeDAL As New SinhVienThongKeDAL
            ' As in the other loaders, adding a new report means adding a matching method on
            ' SinhVienThongKeDAL.
            Dim dt = ObjSinhVienThongKeDAL.Load_DanhSachThongKeSinhVienTheoXaPhuong(objLop)
            Return dt
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
End Namespace
