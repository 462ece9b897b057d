' Мост: ФС.ПолучитьРасширение для картинок, пока FS.vb (класс ФС) не в сборке. Класс ФС корневого
' пространства имён затеняет этот модуль, как только FS.vb войдёт в сборку; тогда этот файл удалить.
Namespace Internal
    Friend Module ФС
        Friend Function ПолучитьРасширение(Путь As String) As String
            Return IO.Path.GetExtension(Путь)
        End Function
    End Module
End Namespace
