' A shared database-type integer, plus an enum where four SQL Server aliases all equal zero.
Imports GarviLin.DAL.DBManager
Namespace Global.GarviLin.DAL
Public Module mdlCommon
    Public gDBType As Integer

    Public Enum DatabaseType As Byte
        SQLServer = 0
        SQL = 0
        M_SQL = 0
        MSSQL = 0
        Oracle9i = 1
    End Enum
End Module
End Namespace
