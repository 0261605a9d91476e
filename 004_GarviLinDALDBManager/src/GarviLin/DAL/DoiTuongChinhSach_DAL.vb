' Manages records that tie a student to an ID_doi_tuong value and an So_QD for a given semester
' and school year, using stored procedures named sp_svDoiTuongChinhSach_*. The list load and the
' existence check query with semester and year, either by class string or by student id. Insert,
' two updates and delete write through UDB.ExecuteSP and return its integer. Each method builds
' its own SqlParameter array, so the class keeps no state and needs no call order. Entity values
' are read from DoiTuongChinhSach directly, with no type conversion.
Imports GarviLin.DAL.DBManager
#Region " Imports "

Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Imports GarviLin.Entity.DatabaseSchema

#End Region

Namespace Global.GarviLin.DAL
    Namespace DBManager
        Public Class DoiTuongChinhSach_DAL

#Region " Select Method "

            ''' <summary>
            ''' Filters by class string, semester and year together, and all three go to the
            ''' procedure as given.
            ''' </summary>
            Public Function Load_DoiTuongChinhSach_HocKy_NamHoc(ByVal ID_lops As String, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As DataTable
                Try
                    Dim parameters(2) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_lops", ID_lops)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                    Return UDB.SelectTableSP("sp_svDoiTuongChinhSach_HocKy_NamHoc_Load_List", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' Returns True when the check procedure yields at least one row and False for an empty
            ''' table. In VB, CInt(True) is -1, not 1, so converting this result gives a different
            ''' number from the 1 or 0 some other check methods return.
            ''' </summary>
            Public Function CheckExist_DoiTuongChinhSach(ByVal ID_sv As Integer, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As Boolean
                Try
                    Dim parameters(2) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                    Dim dt As DataTable = UDB.SelectTableSP("sp_svDoiTuongChinhSach_Check_Exits", parameters)
                    If (dt.Rows.Count > 0) Then
                        Return True
                    Else
                        Return False
                    End If
                Catch ex As Exception
                    ' Exceptions propagate to the caller without added handling.
                    Throw ex
                End Try
            End Function

#End Region

#Region " Insert Method "

            ''' <summary>
            ''' Writes one record from the entity and returns the integer from UDB.ExecuteSP.
            ''' </summary>
            Public Function Insert_DoiTuongChinhSach(ByVal obj As DoiTuongChinhSach) As Integer
                Try
                    Dim parameters(4) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                    ' The entity's ID_doi_tuong_ts fills the procedure's @ID_doi_tuong, so
                    ' renaming either side requires keeping this mapping in both the insert and
                    ' the updates.
                    parameters(3) = New SqlClient.SqlParameter("@ID_doi_tuong", obj.ID_doi_tuong_ts)
                    parameters(4) = New SqlClient.SqlParameter("@So_QD", obj.So_QD)
                    Return UDB.ExecuteSP("sp_svDoiTuongChinhSach_Insert", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

#Region " Update Method "

            ''' <summary>
            ''' Sends the same five values as the insert, to sp_svDoiTuongChinhSach_Update.
            ''' </summary>
            Public Function Update_DoiTuongChinhSach(ByVal obj As DoiTuongChinhSach) As Integer
                Try
                    Dim parameters(4) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                    parameters(3) = New SqlClient.SqlParameter("@ID_doi_tuong", obj.ID_doi_tuong_ts)
                    parameters(4) = New SqlClient.SqlParameter("@So_QD", obj.So_QD)
                    Return UDB.ExecuteSP("sp_svDoiTuongChinhSach_Update", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

            ''' <summary>
            ''' The parameters are identical to Update_DoiTuongChinhSach, including ID_doi_tuong.
            ''' Only the procedure sp_svDoiTuongChinhSach_So_QD_Update differs, so it decides which
            ''' columns actually change.
            ''' </summary>
            Public Function Update_DoiTuongChinhSach_So_QD(ByVal obj As DoiTuongChinhSach) As Integer
                Try
                    Dim parameters(4) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", obj.ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", obj.Hoc_ky)
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", obj.Nam_hoc)
                    parameters(3) = New SqlClient.SqlParameter("@ID_doi_tuong", obj.ID_doi_tuong_ts)
                    parameters(4) = New SqlClient.SqlParameter("@So_QD", obj.So_QD)
                    Return UDB.ExecuteSP("sp_svDoiTuongChinhSach_So_QD_Update", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function
#End Region

#Region " Delete Method "

            ''' <summary>
            ''' Hoc_ky arrives as a String here but as an Integer elsewhere, so SqlParameter infers
            ''' a string type for it. If the procedure declares an integer parameter, SQL Server
            ''' converts a value such as "2", and a non-numeric value fails there.
            ''' </summary>
            Public Function Delete_DoiTuongChinhSach(ByVal ID_sv As Integer, ByVal Hoc_ky As String, ByVal Nam_hoc As String) As Integer
                Try
                    Dim parameters(2) As SqlClient.SqlParameter
                    parameters(0) = New SqlClient.SqlParameter("@ID_sv", ID_sv)
                    parameters(1) = New SqlClient.SqlParameter("@Hoc_ky", Hoc_ky)
                    parameters(2) = New SqlClient.SqlParameter("@Nam_hoc", Nam_hoc)
                    ' Returns UDB's integer as it comes back from the delete procedure.
                    Return UDB.ExecuteSP("sp_svDoiTuongChinhSach_Delete", parameters)
                Catch ex As Exception
                    Throw ex
                End Try
            End Function

#End Region

        End Class
    End Namespace
End Namespace
