Namespace DBManager
    ''' <summary>
    ''' Event kinds and functions that the user-event log (sp_htSuKienNguoiDung_Insert) records.
    ''' </summary>
    Friend Class PhanQuyen_DAL
        Public Enum eSuKien As Integer
            Thay_doi_du_lieu = 2
        End Enum
        Public Enum QuanLyDiemHocPhan As Integer
            QuanLyDiemHocPhan = 1
        End Enum
    End Class
End Namespace
