// The database types the callers name. Each caller maps the registry DBType (0 Access, 1 SQL Server, 2 MySQL)
// onto its own member names; the values below keep every caller's mapping pointing at the same number.
// Visual Basic binds names without regard to case, so the web service's "MySQL" binds to MYSQL.
namespace CATSERVERDLL2Lib
{
    public enum DBTypeEnum
    {
        // 0: Access
        MSACCESS = 0,
        Access = 0,
        dbAccess = 0,
        dbMicrosoftAccess = 0,
        catMSAccess = 0,
        dbtPervazive = 0,
        DBType_MSSQL = 0,
        DBTypeSQLServer = 0,

        // 1: SQL Server
        MSSQL = 1,
        SQL = 1,
        SQLServer = 1,
        dbSQLServer = 1,
        dbMicrosoftSQLServer = 1,
        catSQLServer = 1,
        dbtSQL = 1,
        DBType_MySQL = 1,
        DBTypeOLEDB = 1,

        // 2: MySQL
        MYSQL = 2,
        dbMySQL = 2,
        catMySQL = 2,
        dbtMySQL = 2,
        DBType_Oracle = 2,
        DBTypeODBC = 2,
        Oracle = 2,
        dbOracle = 2,
        SQLServer2005 = 2
    }
}
