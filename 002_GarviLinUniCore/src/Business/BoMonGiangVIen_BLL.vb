Imports GarviLin.UniCore.Entity

Namespace Business
    Public Class BoMonGiangVIen_BLL
        Public Function Insert_BoMonGiangVien(ByVal obj As BoMonGiangVien) As Integer
            ' A new data-access object is created on each call, and its Integer result is returned
            ' unchanged.
            Return New DBManager.BoMonGiangVien_DAL().Insert_BoMonGiangVien(obj)
        End Function
    End Class
End Namespace
