''' <summary>
''' Стиль ячеек табличного документа: хранит стиль библиотеки таблиц и отдаёт его ТабличныйДокумент.
''' </summary>
<PerfolentaType, EnglishAlias("SpreadsheetDocumentStyle")>
Public Class СтильТабличногоДокумента

    Private ReadOnly m_Style As SpreadsheetLight.SLStyle

    Public Sub New(Стиль As SpreadsheetLight.SLStyle)
        m_Style = Стиль
    End Sub

    Public Function GetSLStyle() As SpreadsheetLight.SLStyle
        Return m_Style
    End Function

End Class
