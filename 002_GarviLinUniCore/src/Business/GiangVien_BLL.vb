Imports GarviLin.UniCore.Entity

Namespace Business
    ''' <summary>
    ''' The lecturer screens' business layer over DBManager.GiangVien_DAL.
    ''' </summary>
    Public Class GiangVien_BLL
        ''' <summary>
        ''' One data-access object per instance, shared by every method below. No method adds checks
        ''' or a Try block, so each returns exactly what the data layer gives, and any exception
        ''' from it reaches the caller.
        ''' </summary>
        Private mGiangVien_DAL As New DBManager.GiangVien_DAL

        Public Function LoadDanhSachGiaoVien() As DataTable
            Return mGiangVien_DAL.LoadDanhSachGiaoVien()
        End Function
        ''' <summary>
        ''' The answer comes straight from the data layer. Nothing here trims or validates Ma_cb
        ''' before the lookup.
        ''' </summary>
        Public Function CheckExist_MaGiangVien(ByVal Ma_cb As String) As Boolean
            Return mGiangVien_DAL.CheckExist_MaGiangVien(Ma_cb)
        End Function
        Public Function Insert_GiangVien(ByVal obj As GiangVien) As Integer
            Return mGiangVien_DAL.Insert_GiangVien(obj)
        End Function
        Public Function Update_GiangVien(ByVal obj As GiangVien) As Integer
            Return mGiangVien_DAL.Update_GiangVien(obj)
        End Function
        ''' <summary>
        ''' ID_cb arrives here as a String, unlike the Integer that Delete_GiangVien takes, and goes
        ''' to the data layer as given.
        ''' </summary>
        Public Function Update_GiangVien_BoMon(ByVal ID_cb As String, ByVal ID_bm As Integer) As Integer
            Return mGiangVien_DAL.Update_GiangVien_BoMon(ID_cb, ID_bm)
        End Function
        Public Function Delete_GiangVien(ByVal ID_cb As Integer) As Integer
            Return mGiangVien_DAL.Delete_GiangVien(ID_cb)
        End Function
        Public Function GetMaxID_GiangVien() As Integer
            Return mGiangVien_DAL.GetMaxID_GiangVien()
        End Function
        ''' <summary>
        ''' Returns a Long, although GiangVien.ID_cb is an Integer, so a caller that stores the
        ''' result there narrows it.
        ''' </summary>
        Public Function getID_cb(ByVal Ma_cb As String) As Long
            Return mGiangVien_DAL.getID_cb(Ma_cb)
        End Function
        ''' <summary>
        ''' Each call to a Load_*_List method queries the data layer again. Nothing is cached in
        ''' this class.
        ''' </summary>
        Public Function Load_HocHam_List() As DataTable
            Return mGiangVien_DAL.Load_HocHam_List()
        End Function
        Public Function Load_HocVi_List() As DataTable
            Return mGiangVien_DAL.Load_HocVi_List()
        End Function
        Public Function Load_ChucDanh_List() As DataTable
            Return mGiangVien_DAL.Load_ChucDanh_List()
        End Function
        Public Function Load_ChucVu_List() As DataTable
            Return mGiangVien_DAL.Load_ChucVu_List()
        End Function
        Public Function Load_Khoa_List() As DataTable
            Return mGiangVien_DAL.Load_Khoa_List()
        End Function
        Public Function Load_BoMon_List() As DataTable
            Return mGiangVien_DAL.Load_BoMon_List()
        End Function
    End Class
End Namespace
