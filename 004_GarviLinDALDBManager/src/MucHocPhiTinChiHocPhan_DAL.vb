' Reads lookup lists and reads, copies, inserts, updates, deletes and checks rows of a fee table
' keyed by Hoc_ky, Nam_hoc, ID_he, Dot, ID_doi_tuong_hoc_phi and ID_mon. Each call goes to UDB as
' inline SQL or as a stored procedure with a SqlParameter array. Every method except
' Load_MucHocPhiTinChiHocPhan_List acts only when the shared gDBType is 0. For any other value it
' falls through and returns the type's default: Nothing, 0 or False. Update, Delete and CheckExist
' find one row by the same six key values, and errors from UDB are rethrown to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports GarviLin.Machine
Imports GarviLin.Entity.Entity
Imports System.Security.Cryptography


Public Class MucHocPhiTinChiHocPhan_DAL

#Region "Danh muc"

    ''' <summary>
    ''' Returns every column and row of svHe with no filter, or Nothing when gDBType is not 0.
    ''' </summary>
    Public Function Load_DanhMucHeDaoTao_List() As DataTable
        Try

            If gDBType = 0 Then Return UDB.SelectTable("SELECT * FROM svHe")

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMucDoiTuongHocPhi_List() As DataTable
        Try

            ' Returns the whole svDoiTuongHocPhi table, or Nothing when gDBType is not 0.
            If gDBType = 0 Then Return UDB.SelectTable("SELECT * FROM svDoiTuongHocPhi")

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Load_DanhMucKhoaHoc_List(ByVal ID_he As Integer) As DataTable
        Try

            ' Lists each distinct Khoa_hoc among svLop rows with Ra_truong=0 for the given ID_he.
            ' The integer is appended as text, so 3 gives the condition ID_he=3.
            If gDBType = 0 Then Return UDB.SelectTable("SELECT DISTINCT Khoa_hoc FROM svLop WHERE Ra_truong=0 AND ID_he=" & ID_he.ToString)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "MucHocPhiTinChiHocPhan"

    Public Function Load_MucHocPhiTinChiHocPhan_List(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal Dot As Integer, ByVal ID_he As Integer, ByVal ID_doi_tuong_hoc_phi As Integer) As DataTable
        Try

            ' Only five key values are sent, with no ID_mon, so the procedure is asked for the
            ' rows of one Hoc_ky, Nam_hoc, Dot, ID_he and ID_doi_tuong_hoc_phi. This method has no
            ' gDBType check and always calls the SQL Server procedure.
            Dim arrParam(4) As SqlParameter
            arrParam(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
            arrParam(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
            arrParam(2) = New SqlParameter("@ID_he", ID_he)
            arrParam(3) = New SqlParameter("@Dot", Dot)
            arrParam(4) = New SqlParameter("@ID_doi_tuong_hoc_phi", ID_doi_tuong_hoc_phi)

            Return UDB.SelectTableSP("sp_svMucHocPhiTinChiHocPhan_Load", arrParam)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Takes only an old and a new Hoc_ky and Nam_hoc pair; sp_svMucHocPhiTinChiHocPhan_Copy
    ''' decides which rows are copied. Returns whatever ExecuteSP returns, or 0 when gDBType is not
    ''' 0.
    ''' </summary>
    Public Function Coppy_MucHocPhiTinChiHocPhan(ByVal Hoc_ky_old As Integer, _
                                       ByVal Nam_hoc_old As String, _
                                       ByVal Hoc_ky_new As Integer, _
                                       ByVal Nam_hoc_new As String) As Integer
        Try

            If gDBType = 0 Then
                Dim arrParams(3) As SqlParameter
                arrParams(0) = New SqlParameter("@Hoc_ky_old", Hoc_ky_old)
                arrParams(1) = New SqlParameter("@Nam_hoc_old", Nam_hoc_old)
                arrParams(2) = New SqlParameter("@Hoc_ky_new", Hoc_ky_new)
                arrParams(3) = New SqlParameter("@Nam_hoc_new", Nam_hoc_new)

                Return UDB.ExecuteSP("sp_svMucHocPhiTinChiHocPhan_Copy", arrParams)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert_MucHocPhiTinChiHocPhan(ByVal obj As MucHocPhiTinChiHocPhan) As Integer
        Try

            If gDBType = 0 Then
                ' All six key fields and both amounts are read from obj, so obj must be fully
                ' filled before the call.
                Dim arrParams(7) As SqlParameter
                arrParams(0) = New SqlParameter("@Hoc_ky", obj.Hoc_ky)
                arrParams(1) = New SqlParameter("@Nam_hoc", obj.Nam_hoc)
                arrParams(2) = New SqlParameter("@ID_he", obj.ID_he)
                arrParams(3) = New SqlParameter("@Dot", obj.Dot)
                arrParams(4) = New SqlParameter("@ID_doi_tuong_hoc_phi", obj.ID_doi_tuong_hoc_phi)
                arrParams(5) = New SqlParameter("@ID_mon", obj.ID_mon)
                arrParams(6) = New SqlParameter("@So_tien_hoc_di", obj.So_tien_hoc_di)
                arrParams(7) = New SqlParameter("@So_tien_hoc_lai", obj.So_tien_hoc_lai)

                Return UDB.ExecuteSP("sp_svMucHocPhiTinChiHocPhan_Insert", arrParams)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The key values are separate arguments, not read from obj, so the row is located by the key
    ''' the caller passes. Only So_tien_hoc_di and So_tien_hoc_lai come from obj, and any key fields
    ''' set on obj are ignored.
    ''' </summary>
    Public Function Update_MucHocPhiTinChiHocPhan(ByVal obj As MucHocPhiTinChiHocPhan, ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_he As Integer, ByVal Dot As Integer, ByVal ID_doi_tuong_hoc_phi As Integer, ByVal ID_mon As Integer) As Integer
        Try

            If gDBType = 0 Then
                Dim arrParams(7) As SqlParameter
                arrParams(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                arrParams(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                arrParams(2) = New SqlParameter("@ID_he", ID_he)
                arrParams(3) = New SqlParameter("@Dot", Dot)
                arrParams(4) = New SqlParameter("@ID_doi_tuong_hoc_phi", ID_doi_tuong_hoc_phi)
                arrParams(5) = New SqlParameter("@ID_mon", ID_mon)
                arrParams(6) = New SqlParameter("@So_tien_hoc_di", obj.So_tien_hoc_di)
                arrParams(7) = New SqlParameter("@So_tien_hoc_lai", obj.So_tien_hoc_lai)

                Return UDB.ExecuteSP("sp_svMucHocPhiTinChiHocPhan_Update", arrParams)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Delete_MucHocPhiTinChiHocPhan(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_he As Integer, ByVal Dot As Integer, ByVal ID_doi_tuong_hoc_phi As Integer, ByVal ID_mon As Integer) As Integer
        Try

            If gDBType = 0 Then
                ' Uses the same six-part key as Update and CheckExist; no amounts are needed to
                ' delete a row.
                Dim arrParams(5) As SqlParameter
                arrParams(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                arrParams(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                arrParams(2) = New SqlParameter("@ID_he", ID_he)
                arrParams(3) = New SqlParameter("@Dot", Dot)
                arrParams(4) = New SqlParameter("@ID_doi_tuong_hoc_phi", ID_doi_tuong_hoc_phi)
                arrParams(5) = New SqlParameter("@ID_mon", ID_mon)

                Return UDB.ExecuteSP("sp_svMucHocPhiTinChiHocPhan_Delete", arrParams)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function CheckExist_MucHocPhiTinChiHocPhan(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String, ByVal ID_he As Integer, ByVal Dot As Integer, ByVal ID_doi_tuong_hoc_phi As Integer, ByVal ID_mon As Integer) As Boolean
        Try

            If gDBType = 0 Then

                Dim arrParams(5) As SqlParameter
                arrParams(0) = New SqlParameter("@Hoc_ky", Hoc_ky)
                arrParams(1) = New SqlParameter("@Nam_hoc", Nam_hoc)
                arrParams(2) = New SqlParameter("@ID_he", ID_he)
                arrParams(3) = New SqlParameter("@Dot", Dot)
                arrParams(4) = New SqlParameter("@ID_doi_tuong_hoc_phi", ID_doi_tuong_hoc_phi)
                arrParams(5) = New SqlParameter("@ID_mon", ID_mon)

                ' The procedure's result columns are not read here; only the number of rows it
                ' returns matters.
                Dim dt As DataTable = UDB.SelectTableSP("sp_svMucHocPhiTinChiHocPhan_CheckExist", arrParams)
                ' A row exists when the procedure returned at least one row; an empty table gives
                ' False.
                If dt.Rows.Count > 0 Then Return True Else Return False

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
