Namespace Business
    ''' <summary>
    ''' Codes the academic-status rules share.
    ''' </summary>
    Public Class clsEnum
        ''' <summary>
        ''' Outcome of the thesis / final-exam review, stored as text in the result dictionary
        ''' ("0", "1", "2") and compared with 1 and 2 there.
        ''' </summary>
        Public Enum Ket_qua_xet As Integer
            Khong = 0
            Do_an_khoa_luan = 1
            Thi_tot_nghiep = 2
        End Enum
    End Class

    ''' <summary>
    ''' Training regulations that QuyCheDaoTaoCore.Quy_che is compared with (the regulation number).
    ''' </summary>
    Public Enum Enum_QuyChe As Integer
        QuyChe_43 = 43
        QuyChe_81 = 81
    End Enum

    ''' <summary>
    ''' Class kinds of the teacher mark-sheet API (Loai_lop): credit class, administrative class,
    ''' plan class.
    ''' </summary>
    Public Enum enumLoaiLopHoc As Integer
        TinChi = 1
        Chung = 2
        KeHoach = 3
    End Enum

    ''' <summary>
    ''' Modules of the system, as recorded in the user-event log (ID_phan_he).
    ''' </summary>
    Public Enum PhanHe As Integer
        Quan_tri_mon_hoc = 1
    End Enum
End Namespace
