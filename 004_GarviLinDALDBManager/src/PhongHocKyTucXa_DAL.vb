' Reads and writes dormitory room records through stored procedures. Each method that takes
' arguments checks the global gDBType. For SQL it builds SqlParameter objects, and otherwise it
' builds OracleParameter objects. It then passes the procedure name and parameters to
' UDB.SelectTableSP for queries or UDB.ExecuteSP for changes. The class keeps no state of its own,
' so methods can be called in any order. Any exception is caught and thrown again to the caller.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OracleClient

Imports GarviLin.Entity.Entity
Imports GarviLin.Machine

Public Class PhongHocKyTucXa_DAL
#Region " Constructors "

    ''' <summary>
    ''' Nothing is set up here, because every method works only through the global gDBType and UDB.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' There are no parameters, so the same call serves both database types and no gDBType branch
    ''' is needed.
    ''' </summary>
    Public Function Load_PhongKyTucXa_List() As DataTable
        Try

            Dim dt As DataTable

            dt = UDB.SelectTableSP("sp_svPhongKyTucXa_Load_List")

            Return dt

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the table produced by the user-specific load procedure, filtered by the procedure on
    ''' UserID.
    ''' </summary>
    Public Function Load_PhongHoc_List_User(ByVal UserID As Integer) As DataTable
        Try

            Dim dt As DataTable
            If gDBType = DB_TYPE.SQL Then

                ' A VB array is declared by its upper bound, so arrParam(0) holds exactly one
                ' parameter.
                Dim arrParam(0) As SqlParameter
                arrParam(0) = New SqlParameter("@UserID", UserID)
                dt = UDB.SelectTableSP("sp_PhongKyTucXa_Load_List_User", arrParam)

            Else

                Dim arrParam(0) As OracleParameter
                arrParam(0) = New OracleParameter(":UserID", UserID)
                dt = UDB.SelectTableSP("sp_PhongKyTucXa_Load_List_User", arrParam)

            End If

            Return dt

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns whatever integer UDB.ExecuteSP gives back for the insert procedure.
    ''' </summary>
    Public Function Insert_PhongKyTucXa(ByVal obj As PhongKyTucXa) As Integer
        Try
            If gDBType = DB_TYPE.SQL Then

                ' arrParam(5) gives six slots, indices 0 to 5, one for each room field that is
                ' sent. Adding a field means raising the bound in both branches.
                Dim arrParam(5) As SqlParameter

                arrParam(0) = New SqlParameter("@ID_co_so", obj.ID_co_so)
                arrParam(1) = New SqlParameter("@ID_nha_ktx", obj.ID_nha_ktx)
                arrParam(2) = New SqlParameter("@ID_tang", obj.ID_tang)
                arrParam(3) = New SqlParameter("@So_phong_ktx", obj.So_phong_ktx)

                arrParam(4) = New SqlParameter("@Suc_chua", obj.Suc_chua)
                arrParam(5) = New SqlParameter("@Thiet_bi", obj.Thiet_bi)

                Return UDB.ExecuteSP("sp_svPhongKyTucXa_Insert", arrParam)

            Else

                ' This mirrors the SQL branch field for field, so the two branches must be changed
                ' together.
                Dim arrParam(5) As OracleParameter

                arrParam(0) = New OracleParameter("@ID_co_so", obj.ID_co_so)
                arrParam(1) = New OracleParameter("@ID_nha_ktx", obj.ID_nha_ktx)
                arrParam(2) = New OracleParameter("@ID_tang", obj.ID_tang)
                arrParam(3) = New OracleParameter("@So_phong_ktx", obj.So_phong_ktx)

                arrParam(4) = New OracleParameter("@Suc_chua", obj.Suc_chua)
                arrParam(5) = New OracleParameter("@Thiet_bi", obj.Thiet_bi)

                Return UDB.ExecuteSP("sp_svPhongKyTucXa_Insert", arrParam)

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The record's key comes from a separate argument and not from obj, so obj supplies only the
    ''' new field values.
    ''' </summary>
    Public Function Update_PhongKyTucXa(ByVal obj As PhongKyTucXa, ByVal ID_phong_ktx As Integer) As Integer
        Try
            If gDBType = DB_TYPE.SQL Then

                ' There are seven slots here, one more than Insert, to carry the key at index 1.
                Dim arrParam(6) As SqlParameter

                arrParam(0) = New SqlParameter("@ID_co_so", obj.ID_co_so)
                arrParam(1) = New SqlParameter("@ID_phong_ktx", ID_phong_ktx)

                arrParam(2) = New SqlParameter("@ID_nha_ktx", obj.ID_nha_ktx)
                arrParam(3) = New SqlParameter("@ID_tang", obj.ID_tang)
                arrParam(4) = New SqlParameter("@So_phong_ktx", obj.So_phong_ktx)

                arrParam(5) = New SqlParameter("@Suc_chua", obj.Suc_chua)
                arrParam(6) = New SqlParameter("@Thiet_bi", obj.Thiet_bi)

                Return UDB.ExecuteSP("sp_svPhongKyTucXa_Update", arrParam)

            Else

                Dim arrParam(6) As OracleParameter

                arrParam(0) = New OracleParameter("@ID_co_so", obj.ID_co_so)
                arrParam(1) = New OracleParameter("@ID_phong_ktx", ID_phong_ktx)

                arrParam(2) = New OracleParameter("@ID_nha_ktx", obj.ID_nha_ktx)
                arrParam(3) = New OracleParameter("@ID_tang", obj.ID_tang)
                arrParam(4) = New OracleParameter("@So_phong_ktx", obj.So_phong_ktx)

                arrParam(5) = New OracleParameter("@Suc_chua", obj.Suc_chua)
                arrParam(6) = New OracleParameter("@Thiet_bi", obj.Thiet_bi)

                Return UDB.ExecuteSP("sp_svPhongKyTucXa_Update", arrParam)

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by key alone; the only input is the room ID.
    ''' </summary>
    Public Function Delete_PhongKyTucXa(ByVal ID_phong_ktx As Integer) As Integer
        Try
            If gDBType = DB_TYPE.SQL Then

                Dim Param As SqlParameter

                Param = New SqlParameter("@ID_phong_ktx", ID_phong_ktx)

                ' A single parameter object is passed directly rather than wrapped in an array.
                Return UDB.ExecuteSP("sp_svPhongKyTucXa_Delete", Param)

            Else

                Dim Param As OracleParameter

                Param = New OracleParameter(":ID_phong", ID_phong_ktx)

                Return UDB.ExecuteSP("sp_svPhongKyTucXa_Delete", Param)

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Asks the check procedure whether a room number already exists for the given site, building
    ''' and floor. Each of the four values is sent as its own parameter.
    ''' </summary>
    Public Function CheckExist_TenPhongKyTucXa(ByVal ID_co_so As Integer, ByVal ID_nha As Integer, _
                                ByVal ID_tang As Integer, ByVal So_phong As String) As Boolean
        Try

            Dim dt As DataTable

            If gDBType = DB_TYPE.SQL Then

                Dim arrParam(3) As SqlParameter

                arrParam(0) = New SqlParameter("@ID_co_so", ID_co_so)
                arrParam(1) = New SqlParameter("@ID_nha_ktx", ID_nha)
                arrParam(2) = New SqlParameter("@ID_tang", ID_tang)
                arrParam(3) = New SqlParameter("@So_phong_ktx", So_phong)

                dt = UDB.SelectTableSP("sp_svPhongKyTucXa_CheckExist_Ten", arrParam)

            Else

                Dim arrParam(3) As OracleParameter

                arrParam(0) = New OracleParameter(":ID_co_so", ID_co_so)
                arrParam(1) = New OracleParameter(":ID_nha_ktx", ID_nha)
                arrParam(2) = New OracleParameter(":ID_tang", ID_tang)
                arrParam(3) = New OracleParameter(":So_phong_ktx", So_phong)

                dt = UDB.SelectTableSP("sp_svPhongKyTucXa_CheckExist_Ten", arrParam)

            End If

            ' Only the first cell of the first row is read. For example, a count of 0 gives False,
            ' while 1 or 2 gives True. An empty table or a null cell makes this line throw, and
            ' the catch passes that exception on to the caller.
            If CInt(dt.Rows(0)(0)) = 0 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
