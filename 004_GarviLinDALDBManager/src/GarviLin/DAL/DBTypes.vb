Namespace Global.GarviLin.DAL
''' <summary>
''' The database-type names the DAL classes compare gDBType with. Each means SQL Server, the value 0
''' that Connect_data_DALL stores in gDBType for SQL Server.
''' </summary>
Public Enum DBType
    SQL_SERVER = 0
    SQL = 0
    ms_SQL = 0
    SQLServer = 0
    MSSQL = 0
End Enum

Public Enum DBTypeEnum
    MSSQL = 0
    SQLServer = 0
    SqlDatabase = 0
    SQLSERVER2008 = 0
End Enum

Public Enum eDatabaseType
    SQL = 0
End Enum

Public Enum enumDBType
    SQL = 0
    SQLServer = 0
End Enum

Public Enum DB_TYPE
    SQLSERVER = 0
    SQL = 0
    MS_SQL = 0
End Enum

Public Enum DBMS_TYPE
    SQL_SERVER = 0
End Enum

Public Enum emDBType
    SQLServer = 0
End Enum

Public Enum EduConnType
    SqlServer = 0
End Enum

Public Enum TDBType
    SQL = 0
End Enum

Public Enum eDBType
    MSSQL = 0
    SqlServer = 0
End Enum

Public Enum DataType
    SQL_DB = 0
End Enum

Public Enum Database
    SQL = 0
End Enum

Public Enum DBTypes
    sqlServer = 0
End Enum

Public Class DBClass
    Public Enum DBType
        SQL = 0
    End Enum
End Class

Public Class clsSystem
    Public Enum DBType
        SQLSERVER = 0
    End Enum
End Class

Public Class GlobalVN
    Public Enum DBType
        SQLServer = 0
    End Enum
End Class

Public Class Enumeration
    Public Enum DBType
        SQLSERVER = 0
    End Enum
End Class
End Namespace
