Imports System.Data.Common
Imports System.Data.SQLite

Namespace БД

    ''' <назначение>
    ''' Механизм построения и выполнения запросов к базам данных
    ''' </назначение>
    <PerfolentaType, EnglishAlias("Query")>
    Public Class Запрос

        Dim _text As String
        Dim _connection As DbConnection
        Dim _command As DbCommand

        Dim _parameters As Структура
        Dim _connector As Соединение

        ''' <summary>
        ''' With this constructor, УстановитьСоединение must be called before Выполнить,
        ''' ВыполнитьКоманду or Таймаут.
        ''' </summary>
        Public Sub New()
            _parameters = New Структура
            _text = ""
        End Sub

        Public Sub New(СоединениеСБД As Соединение)
            _parameters = New Структура
            _text = ""
            УстановитьСоединение(СоединениеСБД)
        End Sub

        ''' <назначение>
        ''' Структура, в которой хранятся параметры запроса. <см. раздел="Ограничение"/>
        ''' </назначение>
        ''' <ограничение>
        ''' В <see cref="Параметры">Параметрах запроса</see> хранятся именно объекты. Это необходимо для того, чтобы
        ''' сохранить тип параметра, а не интерпретировать его, как строку.
        ''' </ограничение>
        <EnglishAlias("Parameters")>
        Public ReadOnly Property Параметры As Структура
            Get
                Return _parameters
            End Get
        End Property

        ''' <назначение>
        ''' Таймаут запроса
        ''' </назначение>
        <EnglishAlias("Timeout")>
        Public Property Таймаут As Integer
            Get
                ' _command exists only after УстановитьСоединение. Each call to that method
                ' creates a new command, so a timeout set earlier is lost.
                Return _command.CommandTimeout
            End Get
            Set(value As Integer)
                _command.CommandTimeout = value
            End Set
        End Property

        ''' <назначение>
        ''' Текст самого запроса
        ''' </назначение>
        <EnglishAlias("Text")>
        Public Property Текст As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = value
            End Set
        End Property

        Private Sub setDbCommandParameters()
            Dim param As DbParameter = Nothing
            For Each item In _parameters
                param = _command.CreateParameter()
                ' Every stored parameter is sent with an @ prefix, even if the text never uses it.
                ' The query text must therefore refer to key Name as @Name.
                param.ParameterName = "@" & item.Ключ.ToString
                ' Nothing goes as DBNull.Value: Npgsql and SqlClient refuse a null Value.
                param.Value = If(item.Значение, DBNull.Value)
                _command.Parameters.Add(param)
            Next

        End Sub

        ''' <назначение>
        ''' Выполнить запрос и получить результат выполнения
        ''' </назначение>
        ''' <результат>
        ''' Результат выполнения запроса
        ''' </результат>
        <EnglishAlias("Execute")>
        Public Function Выполнить() As РезультатЗапроса
            ' The same command is reused between runs. Without clearing, parameters from the
            ' previous run would stay attached and be added a second time.
            _command.Parameters.Clear()
            _command.CommandText = _text
            setDbCommandParameters()
            ' The reader is not consumed here. The connection, which must already be open, stays
            ' busy until РезультатЗапроса.Выгрузить closes the reader.
            Return New РезультатЗапроса(_command.ExecuteReader)
        End Function

        ''' <назначение>
        ''' Выполнить запрос без получения результата
        ''' </назначение>
        ''' <результат>
        ''' Количество затронутых строк
        ''' </результат>
        <EnglishAlias("ExecuteCommand")>
        Public Function ВыполнитьКоманду() As Integer
            _command.Parameters.Clear()
            _command.CommandText = _text
            setDbCommandParameters()
            Return _command.ExecuteNonQuery()
        End Function

        ''' <назначение>
        ''' Добавить параметр в запрос
        ''' </назначение>
        ''' <параметры>
        ''' <параметр name="ИмяПараметра">
        ''' Имя параметра запроса
        ''' </параметр>
        ''' <параметр name="ЗначениеПараметра">
        ''' Любой базовый тип, который будет подставлен в качестве значения параметра
        ''' </параметр>
        ''' </параметры>
        <EnglishAlias("SetParameter")>
        Public Sub УстановитьПараметр(ИмяПараметра As String, ЗначениеПараметра As Object)
            _parameters.Вставить(ИмяПараметра, ЗначениеПараметра)
        End Sub

        <EnglishAlias("SetConnection")>
        Public Sub УстановитьСоединение(СоединениеСБД As Соединение)

            _connector = СоединениеСБД
            _connection = _connector.DBConnection

            ' For any other ТипСУБД, _command is left unchanged.
            If _connector.ТипСУБД = ТипыСУБД.SQLite Then
                _command = New SQLiteCommand(CType(_connector.DBConnection, SQLiteConnection))
            ElseIf _connector.ТипСУБД = ТипыСУБД.MSSQLServer Then
                _command = New System.Data.SqlClient.SqlCommand()
                _command.Connection = CType(_connector.DBConnection, System.Data.SqlClient.SqlConnection)
            ElseIf _connector.ТипСУБД = ТипыСУБД.MySQL Then
                _command = New MySql.Data.MySqlClient.MySqlCommand()
                _command.Connection = CType(_connector.DBConnection, MySql.Data.MySqlClient.MySqlConnection)
            ElseIf _connector.ТипСУБД = ТипыСУБД.PostgreSQL Then
                _command = New Npgsql.NpgsqlCommand()
                _command.Connection = CType(_connector.DBConnection, Npgsql.NpgsqlConnection)
            End If

        End Sub

    End Class

End Namespace
