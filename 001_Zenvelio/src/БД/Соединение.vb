Namespace БД

    ''' <назначение>
    ''' Открытое соединение с базой данных, на котором выполняется Запрос
    ''' </назначение>
    <PerfolentaType, EnglishAlias("Connection")>
    Public Class Соединение

        ''' <summary>
        ''' Создаёт соединение нужного типа по строке соединения и сразу открывает его.
        ''' </summary>
        Public Sub New(ТипСУБД As ТипыСУБД, СтрокаСоединения As String)
            Me.ТипСУБД = ТипСУБД
            ' Each supported DBMS type maps to its provider's connection class; all derive from
            ' DbConnection, so the rest of the class works only through that common base type.
            Select Case ТипСУБД
                Case ТипыСУБД.sqlite
                    DBConnection = New System.Data.SQLite.SQLiteConnection(СтрокаСоединения)
                Case ТипыСУБД.MSSQLServer
                    DBConnection = New System.Data.SqlClient.SqlConnection(СтрокаСоединения)
                Case ТипыСУБД.MySQL
                    DBConnection = New MySql.Data.MySqlClient.MySqlConnection(СтрокаСоединения)
                Case ТипыСУБД.PostgreSQL
                    DBConnection = New Npgsql.NpgsqlConnection(СтрокаСоединения)
            End Select
            ' The connection opens inside the constructor, so a bad connection string or an
            ' unreachable server throws here and no object is created.
            DBConnection.Open()
        End Sub

        <EnglishAlias("DBMSType")>
        Public ReadOnly Property ТипСУБД As ТипыСУБД

        Public ReadOnly Property DBConnection As System.Data.Common.DbConnection

        <EnglishAlias("Close")>
        Public Sub Закрыть()
            ' Closing keeps the same DbConnection object, which can be opened again through
            ' DBConnection.Open.
            DBConnection.Close()
        End Sub

    End Class

End Namespace
