''' <summary>
''' Sends, updates and deletes messages through stored procedures run by GarviLin.Machine.UDB.
''' Sending takes two procedure calls in a fixed order: the first stores the message, and its result
''' is used as the message ID that the second call needs to attach the recipient. Updating and
''' deleting use a separate procedure family addressed by a single ID, and they read gDBType to pick
''' SqlClient or OracleClient parameters.
''' </summary>
Public Class Message_DAL
#Region "Functions Execute Store procedure"
    Public Function Insert_Message(ByVal obj As GarviLin.Entity.Entity.Message) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                Dim ID_tin_nhan As Integer
                Dim sqlParam(4) As SqlClient.SqlParameter
                sqlParam(0) = New SqlClient.SqlParameter("@UserName", obj.FromUser)
                sqlParam(1) = New SqlClient.SqlParameter("@Content", obj.Content)
                sqlParam(2) = New SqlClient.SqlParameter("@Title", obj.Title)
                sqlParam(3) = New SqlClient.SqlParameter("@FromUser", obj.FromUser)
                sqlParam(4) = New SqlClient.SqlParameter("@Attachment", "")
                ' The value ExecuteSP returns is kept as the new message's ID, and the recipient
                ' link made in the next call points at whatever that value identifies.
                ID_tin_nhan = GarviLin.Machine.UDB.ExecuteSP("sp_appTinNhan_Send", sqlParam)

                Dim sqlParam1(1) As SqlClient.SqlParameter
                sqlParam1(0) = New SqlClient.SqlParameter("@ID_tin_nhan", ID_tin_nhan)
                sqlParam1(1) = New SqlClient.SqlParameter("@ToUser", obj.ToUser)
                ' Runs only after the first call because it needs ID_tin_nhan; its own result is
                ' not read.
                GarviLin.Machine.UDB.ExecuteSP("sp_appTinNhan_Send_ToUser", sqlParam1)
                ' Returns 1 whenever both calls finish without an exception, whatever they
                ' returned; failures reach the caller as exceptions.
                Return 1
            Else
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Addresses the message by the separate ID argument and resends all six fields from obj,
    ''' including SendDate and Viewed, in seven slots.
    ''' </summary>
    Public Function Update_Message(ByVal obj As GarviLin.Entity.Entity.Message, ByVal ID As Integer) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                Dim sqlParam(6) As SqlClient.SqlParameter
                sqlParam(0) = New SqlClient.SqlParameter("@ID", ID)
                sqlParam(1) = New SqlClient.SqlParameter("@Title", obj.Title)
                sqlParam(2) = New SqlClient.SqlParameter("@Content", obj.Content)
                sqlParam(3) = New SqlClient.SqlParameter("@FromUser", obj.FromUser)
                sqlParam(4) = New SqlClient.SqlParameter("@ToUser", obj.ToUser)
                sqlParam(5) = New SqlClient.SqlParameter("@SendDate", obj.SendDate)
                sqlParam(6) = New SqlClient.SqlParameter("@Viewed", obj.Viewed)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_FORUM_Message_Update", sqlParam)
            Else
                Dim sqlParam(6) As OracleClient.OracleParameter
                sqlParam(0) = New OracleClient.OracleParameter(":ID", ID)
                sqlParam(1) = New OracleClient.OracleParameter(":Title", obj.Title)
                sqlParam(2) = New OracleClient.OracleParameter(":Content", obj.Content)
                sqlParam(3) = New OracleClient.OracleParameter(":FromUser", obj.FromUser)
                sqlParam(4) = New OracleClient.OracleParameter(":ToUser", obj.ToUser)
                sqlParam(5) = New OracleClient.OracleParameter(":SendDate", obj.SendDate)
                sqlParam(6) = New OracleClient.OracleParameter(":Viewed", obj.Viewed)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_FORUM_Message_Update", sqlParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Deletes one message by ID; the two branches differ only in parameter class and name prefix.
    ''' </summary>
    Public Function Delete_Message(ByVal ID As Integer) As Integer
        Try
            If gDBType = DATABASETYPE.MSSQL Then
                Dim sqlParam(0) As SqlClient.SqlParameter
                sqlParam(0) = New SqlClient.SqlParameter("@ID", ID)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_FORUM_Message_Delete", sqlParam)
            Else
                Dim sqlParam(0) As OracleClient.OracleParameter
                sqlParam(0) = New OracleClient.OracleParameter(":ID", ID)
                Return GarviLin.Machine.UDB.ExecuteSP("sp_FORUM_Message_Delete", sqlParam)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region
End Class
