Imports System.IO

''' <summary>
''' Объект, который умеет записать себя в поток.
''' </summary>
<EnglishAlias("IWriteToStream")>
Public Interface ИЗаписатьВПоток

    <EnglishAlias("TextEncoding")>
    Property КодировкаТекста As Object

    <EnglishAlias("WriteToStream")>
    Sub ЗаписатьВПоток(Поток As Stream, Optional ЗакрыватьПоток As Boolean = True)

    <EnglishAlias("WriteToMemoryStream")>
    Function ЗаписатьВПотокВПамяти() As ПотокВПамяти

End Interface

''' <summary>
''' Объект, который умеет прочитать себя из потока.
''' </summary>
<EnglishAlias("IReadFromStream")>
Public Interface ИПрочитатьИзПотока

    <EnglishAlias("ReadFromStream")>
    Sub ПрочитатьИзПотока(Поток As Stream, Optional ЗакрыватьПоток As Boolean = True)

End Interface

''' <summary>
''' Приводит значение к типу.
''' </summary>
Friend Interface IValueAdjuster
    Function Adjust(Значение As УниТип, tp As Type) As УниТип
End Interface

<PerfolentaType, EnglishAlias("AllowedLength")>
Public Enum ДопустимаяДлина
    <EnglishAlias("Variable")>
    Переменная = 0
    <EnglishAlias("Fixed")>
    Фиксированная = 1
End Enum

<PerfolentaType, EnglishAlias("AllowedSign")>
Public Enum ДопустимыйЗнак
    <EnglishAlias("Any")>
    Любой = 0
    <EnglishAlias("Nonnegative")>
    Неотрицательный = 1
End Enum
