Namespace БД
#Region "Перечение типов СУБД"
    ''' <summary>
    ''' Типы СУБД
    ''' </summary>
    <PerfolentaType()>
    <EnglishAlias("DBTypes")>
    Public Enum ТипыСУБД
        ''' <summary>
        ''' SqlLite
        ''' </summary>
        <EnglishAlias("sqlite")>
        sqlite = 0
        ''' <summary>
        ''' MS SQL Server
        ''' </summary>
        <EnglishAlias("MSSQLServer")>
        MSSQLServer = 1
        ''' <summary>
        ''' MySQL
        ''' </summary>
        <EnglishAlias("MySQL")>
        MySQL = 2
        ''' <summary>
        ''' PostgreSQL
        ''' </summary>
        <EnglishAlias("PostgreSQL")>
        PostgreSQL = 3
    End Enum
#End Region
End Namespace
