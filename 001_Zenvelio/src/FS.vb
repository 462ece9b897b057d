Imports System.IO
Imports Numeria.IO
Imports System.Runtime.InteropServices
Imports Numeria.Compatibility

''' <summary>
''' Методы работы с файловой системой.
''' </summary>
<PerfolentaType>
<EnglishAlias("FS")>
Public Class ФС

	' Последняя ошибка
	Private Shared m_LastError As String = ""

	''' <summary>
	''' Only shared members exist, so the class cannot be instantiated.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Последняя ошибка (или пустая строка, если ошибок не было)
	''' </summary>
	<EnglishAlias("ErrorDescription")>
	Public Shared Function ОписаниеОшибки() As String
		' One shared message serves every caller and thread. Most operations reset it on entry, so
		' read it right after the call it belongs to.
		Return m_LastError
	End Function

#Region "Общие операции"

	''' <summary>
	''' Текущий каталог.
	''' </summary>
	<EnglishAlias("CurrentDir")>
	Public Shared Property ТекущийКаталог() As String
		Get
			' The current folder is always returned with a trailing separator.
			Return ФС.СРазделителемПути( System.IO.Directory.GetCurrentDirectory() )
		End Get
		Set(value As String)
			' The value is used as given, without the environment-variable expansion the other
			' members apply.
			System.IO.Directory.SetCurrentDirectory(value)
		End Set
	End Property

	''' <summary>
	''' Разделитель путей текущей платформы.
	''' </summary>
	<EnglishAlias("PathSeparator")>
	Public Shared ReadOnly Property РазделительПути() As String
		Get
			Return System.IO.Path.DirectorySeparatorChar.ToString()
		End Get
	End Property

#End Region

#Region "Операции над файлами"

	''' <summary>
	''' Скопировать файл. Функция создает каталоги назначения при необходимости.
	''' </summary>
	''' <param name="ПутьКФайлуИсточнику">Полный путь к существующему файлу-источнику.</param>
	''' <param name="ПутьКФайлуПриемнику">Полный путь к файлу назначения.
	''' Если указать каталог (с или без концевого разделителя пути), то он не должен
	''' содержать символов '?' или '*'. В этом случае файл-приемник будет создат в указанном каталоге и
	''' будет иметь такое же имя, как файл-источник.</param>
	''' <param name="Перезаписывать">Если правда, то перезаписывать существующие файлы,
	''' иначе их пропускать.</param>
	''' <returns>Если правда, то файл был успешно скопирован.</returns>
	<EnglishAlias("CopyFile")>
	Public Shared Function КопироватьФайл(ПутьКФайлуИсточнику As String, ПутьКФайлуПриемнику As String, 
		Optional Перезаписывать As Boolean =  True) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьКИсточнику As String = Environment.ExpandEnvironmentVariables(ПутьКФайлуИсточнику)
		Dim ОбычныйПутьКПриемнику As String = Environment.ExpandEnvironmentVariables(ПутьКФайлуПриемнику)
		If( Not IO.File.Exists(ОбычныйПутьКИсточнику) ) Then
			m_LastError = "Файл источник не существует."
			Return False
		End If

		' A destination that exists as a folder, or ends in the separator, is treated as a folder.
		' The source file name is then appended, e.g. "C:\out\" and "C:\in\a.txt" give
		' "C:\out\a.txt".
		If( Directory.Exists(ОбычныйПутьКПриемнику) OrElse 
		    ОбычныйПутьКПриемнику.EndsWith(IO.Path.DirectorySeparatorChar) ) Then
			' Получили путь к каталогу, построим путь к файлу
			ОбычныйПутьКПриемнику = IO.Path.Combine( ОбычныйПутьКПриемнику, IO.Path.GetFileName(ОбычныйПутьКИсточнику) )
 		End If

		Try
			' File.Copy does not create missing folders, so the destination's parent is created
			' first.
			Dim parentDirectory As String    = IO.Path.GetDirectoryName( ОбычныйПутьКПриемнику )
			If( Not Directory.Exists(parentDirectory) ) Then
				Directory.CreateDirectory( parentDirectory )
			End If

			' With Перезаписывать False and the target present, File.Copy throws, so the call
			' returns False with that message recorded.
			IO.File.Copy( ОбычныйПутьКИсточнику, ОбычныйПутьКПриемнику, Перезаписывать )
			Return True
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False
	End Function

	''' <summary>
	''' Скопировать содержимое каталога. Функция создает каталоги назначения при необходимости.
	''' </summary>
	''' <param name="ПутьОткуда">Полный путь к существующему исходному каталогу.</param>
	''' <param name="ПутьКуда">Полный путь к назначению.</param>
	''' <returns>Если правда, то содержимое каталога было успешно скопировано.</returns>
	<EnglishAlias("CopyFile")>
	Public Shared Function КопироватьСодержимоеКаталога(ПутьОткуда As String, ПутьКуда As String) As Boolean
		m_LastError = ""
		If( Not КаталогСуществует(ПутьОткуда) ) Then
			m_LastError = "Исходный каталог не существует."
			Return False
		End If

		' Обеспечить наличие каталога назначения
		If( Not ОбеспечитьКаталог(ПутьКуда) ) Then
			Return False
		End If

		' Получить список объектов
		Dim lst As Файл() = ВыбратьФайлы(ПутьОткуда, Nothing, False, True)
		' ВыбратьФайлы never throws; it returns an empty array and records the message instead. So
		' an empty listing and a failed listing can only be told apart by m_LastError, which is
		' checked here.
		If( m_lastError <> "") Then
			Return False
		End If

		For Each элемент As Файл In lst
			Dim nd As String = ОбъединитьПути(ПутьКуда, элемент.Имя)
			If( элемент.ЭтоКаталог() ) Then
				If( Not КопироватьСодержимоеКаталога(элемент.ПолноеИмя, nd) ) Then
					Return False
				End If
			Else
				' Files are always overwritten during a folder copy. The first failure stops the
				' copy and leaves the files already copied in place.
				If( Not КопироватьФайл(элемент.ПолноеИмя, nd, True) ) Then
					Return False
				End If
			End If
		Next
		Return True
	End Function

	''' <summary>
	''' Переместить файл. Функция создает каталоги назначения при необходимости.
	''' </summary>
	''' <param name="ПутьКФайлуИсточнику">Полный путь к существующему файлу-источнику
	''' или каталогу-источнику.</param>
	''' <param name="ПутьКФайлуПриемнику">Полный путь к файлу назначения.
	''' Если указать каталог (с или без концевого разделителя пути), то он не должен
	''' содержать символов '?' или '*'. В этом случае файл-приемник будет создат в указанном каталоге и
	''' будет иметь такое же имя, как файл-источник.
	''' Также это может быть каталог-приемник. Он должен оставаться на том же диске, что и каталог источник.</param>
	''' <returns>Если правда, то файл был успешно перемещен.</returns>
	<EnglishAlias("MoveFile")>
	Public Shared Function ПереместитьФайл(ПутьКФайлуИсточнику As String, ПутьКФайлуПриемнику As String) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьКИсточнику As String = Environment.ExpandEnvironmentVariables(ПутьКФайлуИсточнику)
		Dim ОбычныйПутьКПриемнику As String = Environment.ExpandEnvironmentVariables(ПутьКФайлуПриемнику)
		Dim ЭтоКаталог As Boolean = Directory.Exists(ОбычныйПутьКИсточнику)
		If( Not ЭтоКаталог AndAlso Not IO.File.Exists(ОбычныйПутьКИсточнику) ) Then
			m_LastError = "Файл источник не существует."
			Return False
		End If

		' Same folder-destination rule as in КопироватьФайл: "D:\dst" existing as a folder and
		' source "a.txt" give "D:\dst\a.txt".
		If( Directory.Exists(ОбычныйПутьКПриемнику) OrElse 
		    ОбычныйПутьКПриемнику.EndsWith(IO.Path.DirectorySeparatorChar) ) Then
			' Получили путь к каталогу, построим путь к файлу
			ОбычныйПутьКПриемнику = IO.Path.Combine( ОбычныйПутьКПриемнику, IO.Path.GetFileName(ОбычныйПутьКИсточнику) )
		End If

		Try
			Dim parentDirectory As String    = IO.Path.GetDirectoryName( ОбычныйПутьКПриемнику )
			If( Not Directory.Exists(parentDirectory) ) Then
				Directory.CreateDirectory( parentDirectory )
			End If

			' File.Move and Directory.Move throw if the target already exists, so an existing
			' destination makes this return False.
			If( ЭтоКаталог ) Then
				Directory.Move( ОбычныйПутьКИсточнику, ОбычныйПутьКПриемнику )
			Else
				IO.File.Move( ОбычныйПутьКИсточнику, ОбычныйПутьКПриемнику )
			End If
			Return True
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False

	End Function

	''' <summary>
	''' Создать каталог.
	''' </summary>
	''' <param name="ПутьККаталогу">Полный путь к каталогу.</param>
	''' <returns>Если правда, то каталог успешно создан.</returns>
	<EnglishAlias("CreateDirectory")>
	Public Shared Function СоздатьКаталог(ПутьККаталогу As String) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьККаталогу As String = Environment.ExpandEnvironmentVariables(ПутьККаталогу)
		Try
			' CreateDirectory also succeeds when the folder already exists, and it creates any
			' missing parents.
			IO.Directory.CreateDirectory(ОбычныйПутьККаталогу)
			Return True
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False
	End Function

	''' <summary>
	''' Удалить каталог и его содержимое.
	''' </summary>
	''' <param name="ПутьККаталогу">Полный путь к каталогу.</param>
	''' <returns>Если правда, то каталог успешно удален.</returns>
	<EnglishAlias("DeleteDirectory")>
	Public Shared Function УдалитьКаталог(ПутьККаталогу As String) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьККаталогу As String = Environment.ExpandEnvironmentVariables(ПутьККаталогу)
		Try
			' The True argument deletes all contents. A missing folder throws, so the result is
			' False.
			IO.Directory.Delete(ОбычныйПутьККаталогу, True)
			Return True
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False
	End Function

	''' <summary>
	''' Удалить файл.
	''' </summary>
	''' <param name="ПутьКФайлу">Полный путь к файлу.</param>
	''' <returns>Если правда, то файл успешно удален.</returns>
	<EnglishAlias("DeleteFile")>
	Public Shared Function УдалитьФайл(ПутьКФайлу As String) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(ПутьКФайлу)
		Try
			' File.Delete does not throw for a missing file, so deleting a nonexistent path
			' returns True.
			IO.File.Delete(ОбычныйПутьКФайлу)
			Return True
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False
	End Function

	''' <summary>
	''' Удалить множество файлов.
	''' </summary>
	''' <param name="ПутьККаталогу">Полный путь к каталогу.</param>
	''' <param name="Маска">Маска для отбора удаляемых файлов, не обязательно. Если не указана,
	''' то удаляются все файлы.</param>
	''' <param name="ИскатьВПодкаталогах">Если правда, то удаление происходит и в подкаталогах.</param>
	''' <returns>Если правда, то файлы успешно удалены.</returns>
	<EnglishAlias("DeleteFiles")>
	Public Shared Function УдалитьФайлы( ПутьККаталогу As String, Optional Маска As String =  Nothing, 
	                                    Optional ИскатьВПодкаталогах As Boolean =  False         ) As Boolean
		m_LastError = ""
		If( Маска Is Nothing ) Then
			Маска = ПолучитьМаскуВсеФайлы()
		End If

		Try
			' ВыбиратьКаталогиТоже is False, so only files are deleted and the folders themselves
			' stay.
			For Each ffl As Файл In ВыбратьФайлы(ПутьККаталогу, Маска, ИскатьВПодкаталогах, False)
				System.IO.File.Delete(ffl.ПолноеИмя)
			Next
			Return True
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False
	End Function

	''' <summary>
	''' Маска выбора для всех файлов (* или *.*).
	''' </summary>
	''' <returns>Строка маски выбора для всех файлов.</returns>
	<EnglishAlias("GetAllFilesMask")>
	Public Shared Function ПолучитьМаскуВсеФайлы() As String
		m_LastError = ""
		Dim osi As OperatingSystem = Environment.OSVersion
		' Callers pass Nothing to mean "every file", so the mask returned for each platform must
		' match all names there.
		If( osi.Platform =  PlatformID.MacOSX OrElse osi.Platform =  PlatformID.Unix ) Then
			Return "*"
		Else
			Return "*.*"
		End If
	End Function

	''' <summary>
	''' Создать пустой каталог.
	''' </summary>
	''' <param name="Путь">Путь к каталогу.</param>
	''' <returns>Если истина, то каталог создан (уже был создан или успешно создан), иначе ложь.
	''' В случае ошибки ее можно получить с помощью ОписаниеОшибки().</returns>
	<EnglishAlias("ProvideEmptyDir")>
	Public Shared Function ОбеспечитьПустойКаталог(Путь As String) As Boolean
		m_LastError = ""
		If( Not ОбеспечитьКаталог(Путь) ) Then
			Return False
		End If

		' The subfolders with their contents are removed, then the files.
		For Each кат As Каталог In ВыбратьКаталоги(Путь)
			If( Not УдалитьКаталог(кат.ПолноеИмя) ) Then
				Return False
			End If
		Next
		Return УдалитьФайлы(Путь, Nothing, False)
	End Function

	''' <summary>
	''' Обеспечить каталог.
	''' </summary>
	''' <param name="Путь">Путь к каталогу.</param>
	''' <returns>Если истина, то каталог создан (уже был создан или успешно создан), иначе ложь.
	''' В случае ошибки ее можно получить с помощью ОписаниеОшибки().</returns>
	<EnglishAlias("ProvideDir")>
	Public Shared Function ОбеспечитьКаталог(Путь As String) As Boolean
		m_LastError = ""
		' A file with the same name is checked first, so the caller gets this message instead of
		' the exception from CreateDirectory.
		If( ФайлСуществует(Путь) ) Then
			m_LastError = "Существует файл с таким же именем " + Путь
			Return False
		End If

		If( Not КаталогСуществует(Путь) ) Then
			Return ФС.СоздатьКаталог(Путь)
		Else
			Return True
		End If
	End Function

	''' <summary>
	''' Проверка на то, существует ли такой файл или каталог.
	''' </summary>
	''' <param name="Путь">Путь к объекту.</param>
	''' <returns>Если правда, то объект существует.</returns>
	<EnglishAlias("Exists")>
	Public Shared Function Существует(Путь As String) As Boolean
		Return ФайлСуществует(Путь) OrElse КаталогСуществует(Путь)
	End Function

	''' <summary>
	''' Проверка на соответствие имени файла маске.
	''' </summary>
	''' <param name="ИмяФайла">Имя файла, не обязательно полный путь.</param>
	''' <param name="Маска">Маска.</param>
	''' <returns>Если истина, то файл соответствует маске и выбирается.</returns>
	<EnglishAlias("MatchMask")>
	Public Shared Function СоответствуетМаске( ИмяФайла as String, Маска As String ) As Boolean
		' The mask is the first argument and the name the second.
		Return Numeria.IO.PatternMatcher.StrictMatchPattern( Маска, ИмяФайла )
	End Function


	''' <summary>
	''' Проверка на то, существует ли такой файл.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу.</param>
	''' <returns>Если правда, то файл существует.</returns>
	<EnglishAlias("FileExists")>
	Public Shared Function ФайлСуществует(ПутьКФайлу As String) As Boolean
		' Existence checks also clear m_LastError. Calling one between a failed operation and
		' ОписаниеОшибки loses that operation's message.
		m_LastError = ""
		Return System.IO.File.Exists(Environment.ExpandEnvironmentVariables(ПутьКФайлу))
	End Function

	''' <summary>
	''' Проверка на то, существует ли такой каталог.
	''' </summary>
	''' <param name="ПутьККаталогу">Путь к каталогу.</param>
	''' <returns>Если правда, то каталог существует.</returns>
	<EnglishAlias("DirExists")>
	Public Shared Function КаталогСуществует(ПутьККаталогу As String) As Boolean
		m_LastError = ""
		Return System.IO.Directory.Exists(Environment.ExpandEnvironmentVariables(ПутьККаталогу))
	End Function

	''' <summary>
	''' Проверка на то, является ли каталог пустым.
	''' </summary>
	''' <param name="ПутьККаталогу">Путь к каталогу.</param>
	''' <returns>Если правда, то каталог пустой.</returns>
	<EnglishAlias("EmptyDir")>
	Public Shared Function КаталогПустой(ПутьККаталогу As String) As Boolean
		m_LastError = ""
		' A missing folder also yields an empty array, so the result is True. ОписаниеОшибки then
		' holds "Указанный каталог не существует." and is what tells the two cases apart.
		Return ВыбратьФайлы(ПутьККаталогу, Nothing, False, True).Length = 0
	End Function

#End Region

#Region "Операции с объектами файловой системы"

	''' <summary>
	''' Вернуть полную информацию по всем доступным дискам, включая съемные носители.
	''' </summary>
	''' <returns>Рассширенную информацию по дискам в виде массива структур Диск.</returns>
	<EnglishAlias("GetDrives")>
	Public Shared Function ВыбратьДиски() As Диск()
		m_LastError = ""
		Try
			Dim res As New List(Of Диск)()
			Dim drives() As DriveInfo = DriveInfo.GetDrives()
			For Each dr As DriveInfo In drives
				res.Add( New Диск(dr) )
			Next
			Return res.ToArray()
		Catch e As Exception
			' A failure while listing drives yields an empty array, with the message kept.
			m_LastError = e.Message
			Return New Диск() {}
		End Try
	End Function

	''' <summary>
	''' Выбрать список каталогов в каталоге. Возвращает список выбранных каталогов в алфавитном порядке.
	''' </summary>
	''' <param name="ПутьККаталогу">Путь к каталогу, в котором выполняется выборка каталогов.</param>
	''' <param name="ИскатьВПодкаталогах">Если истина, то будут обработаны все подкаталоги исходного каталога.</param>
	''' <returns>Перечень каталогов.</returns>
	<EnglishAlias("GetDirectories")>
	Public Shared Function ВыбратьКаталоги(ПутьККаталогу As String, Optional ИскатьВПодкаталогах As Boolean =  False) As Каталог()
		m_LastError = ""
		Dim ОбычныйПутьККаталогу As String = Environment.ExpandEnvironmentVariables(ПутьККаталогу)
		Try
			If( IO.Directory.Exists(ОбычныйПутьККаталогу) ) Then
				Dim res As New List(Of Каталог)()
				Dim dirsToScan As New Stack(Of String)()

				Do
					Dim kdir As String
					' The stack is empty at the top of the loop only on the first pass, because
					' the loop condition exits whenever it empties. So the root is scanned once
					' and is never added to the result itself.
					If( dirsToScan.Count =  0 ) Then
						kdir = ОбычныйПутьККаталогу
					Else
						kdir = dirsToScan.Pop()
						res.Add( new Каталог( New IO.DirectoryInfo(kDir) ) )
					End If

					' Reparse points such as junctions and symbolic links are not descended into,
					' which keeps the walk from following links into loops. A linked folder popped
					' from the stack is still added to the result, but its children are not.
					If( (File.GetAttributes(kDir) And FileAttributes.ReparsePoint) <> FileAttributes.ReparsePoint ) Then
						Try
							Dim subDirs As String() = IO.Directory.GetDirectories(kDir)
							If( Not ИскатьВПодкаталогах ) Then
								' Выбираем каталоги только из данного каталога
								For i As Integer = 0 To subDirs.Length - 1
									res.Add( new Каталог( New IO.DirectoryInfo(subDirs(i)) ) )
								Next
								' Without recursion only one level is listed, so the walk ends
								' after the root.
								Exit Do
							Else
								' Скануем каталоги и подкаталоги
								For i As Integer = subDirs.Length - 1 To 0 Step -1
									dirsToScan.Push( subDirs(i) )
								Next
							End If

						Catch ex As UnauthorizedAccessException
							' Не уполномоченный доступ, пропускаем
						End Try
					End If
				Loop While( dirsToScan.Count <> 0 )
				Return res.ToArray()
			Else
				m_LastError = "Указанный каталог не существует."
				Return New Каталог() {}
			End If

		Catch e As Exception
			m_LastError = e.Message
			Return New Каталог() {}
		End Try
	End Function

	''' <summary>
	''' Выбрать список файлов в каталоге. Возвращает список файлов в каталоге и подкаталогах, в алфавитном порядке.
	''' </summary>
	''' <param name="ПутьККаталогу">Путь к каталогу, в котором выполняется выборка файлов.</param>
	''' <param name="Маска">Маска выбора файлов. Если не указано, то выбираются все.</param>
	''' <param name="ИскатьВПодкаталогах">Если истина, то будут обработаны все подкаталоги исходного каталога.</param>
	''' <param name="ВыбиратьКаталогиТоже">Добавлять ли в список также и вложенные каталоги (тоже по маске).</param>
	''' <returns>Перечень файлов и каталогов (с учетом или без учета ВыбиратьКаталогиТоже).</returns>
	<EnglishAlias("GetFiles")>
	Public Shared Function ВыбратьФайлы( ПутьККаталогу As String, Optional Маска As String =  Nothing,
	                           Optional ИскатьВПодкаталогах As Boolean =  False, 
	                           Optional ВыбиратьКаталогиТоже As Boolean = False ) As Файл()
		m_LastError = ""
		If( Маска Is Nothing ) Then
			Маска = ПолучитьМаскуВсеФайлы()
		End If

		Dim ОбычныйПутьККаталогу As String = Environment.ExpandEnvironmentVariables(ПутьККаталогу)
		Try
			If( IO.Directory.Exists(ОбычныйПутьККаталогу) ) Then
				Dim res As New List(Of Файл)()
				Dim dirsToScan As New Stack(Of String)()

				Do
					Dim kdir As String
					If( dirsToScan.Count =  0 ) Then
						kdir = ОбычныйПутьККаталогу
					Else
						kdir = dirsToScan.Pop()
					End If

					' A folder that is a reparse point contributes nothing here, neither its files
					' nor its own entry.
					If( (File.GetAttributes(kDir) And FileAttributes.ReparsePoint) <> FileAttributes.ReparsePoint ) Then
						Dim subDirs() As String
						Try
							If( ИскатьВПодкаталогах ) Then
								' Рекурсивно сканируем подкаталоги
								subDirs = IO.Directory.GetDirectories(kDir)
								For i As Integer = subDirs.Length - 1 To 0 Step -1
									dirsToScan.Push( subDirs(i) )
								Next
							ElseIf( ВыбиратьКаталогиТоже ) Then
								' Без рекурсии вложенные каталоги берутся только из данного каталога
								For Each sd As String In IO.Directory.GetDirectories(kDir)
									res.Add( New Файл(New DirectoryInfo(sd)) )
								Next
							End If

						Catch ex As UnauthorizedAccessException
							' Не уполномоченный доступ, пропускаем
							Continue Do
						End Try

						' Выбираем файлы и каталоги
						Dim dInfo As DirectoryInfo
						Dim filesInfos As FileInfo()
						Try
							' Отбираем подходящие файлы в стандартном каталоге
							dInfo = New IO.DirectoryInfo(kDir)
							' Folders are added without testing them against the mask; the mask is
							' only passed to GetFiles. The root itself is never listed.
							If( ВыбиратьКаталогиТоже AndAlso (kDir <> ОбычныйПутьККаталогу) ) Then
								res.Add( New Файл(dInfo) )
							End If
							filesInfos = dInfo.GetFiles(Маска)

						Catch ex As UnauthorizedAccessException
							' Не уполномоченный доступ, пропускаем
							Continue Do
						End Try

						For Each fInfo As FileInfo In filesInfos
							' One unreadable file entry is dropped without losing the rest of the
							' folder's files.
							Try
								res.Add( New Файл(fInfo) )
							Catch ex As UnauthorizedAccessException
								' Не уполномоченный доступ, пропускаем
							End Try
						Next

					End If
				Loop While( dirsToScan.Count <> 0 )
				Return res.ToArray()
			Else
				m_LastError = "Указанный каталог не существует."
				Return New Файл() {}
			End If

		Catch e As Exception
			m_LastError = e.Message
			Return New Файл() {}
		End Try
	End Function

	''' <summary>
	''' Сгенерировать имя временного файла.
	''' </summary>
	''' <returns>Имя файла.</returns>
	<EnglishAlias("GetTempFileName")>
	Public Shared Function ПолучитьИмяВременногоФайла() As String
		' GetTempFileName creates an empty file under that name before returning it.
		Return System.IO.Path.GetTempFileName()
	End Function

	''' <summary>
	''' Вернуть каталог для временных файлов ОС.
	''' </summary>
	''' <returns>Строка каталога с концевыми разделителями пути, если нужно (то есть не null).</returns>
	<EnglishAlias("TempFilesDir")>
	Public Shared Function КаталогВременныхФайлов() As String
		Return ФС.СРазделителемПути( System.IO.Path.GetTempPath() )
	End Function

#End Region

#Region "Операции, прямо выполняемые над текстовыми файлами"

	''' <summary>
	''' Прочитать ТЕКСТ из файла.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу.</param>
	''' <returns>Строку ТЕКСТА.</returns>
	<EnglishAlias("ReadText")>
	Public Shared Function ПрочитатьТекст(ПутьКФайлу As String) As String
		m_LastError = ""
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(ПутьКФайлу)

		Try
			' A missing file is not an error: "" is returned and m_LastError stays empty.
			If( Not IO.File.Exists(ОбычныйПутьКФайлу) ) Then
				Return ""
			End If

			Using stream As New IO.StreamReader(ОбычныйПутьКФайлу)
				Return stream.ReadToEnd()
			End Using
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return ""
	End Function

	''' <summary>
	''' Прочитать строку ТЕКСТА из файла.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу.</param>
	''' <param name="НомерСтроки">Номер строки 1..N.</param>
	''' <returns>Строку ТЕКСТА.</returns>
	<EnglishAlias("ReadLine")>
	Public Shared Function ПрочитатьСтроку(ПутьКФайлу As String, НомерСтроки As Integer) As String
		m_LastError = ""
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(ПутьКФайлу)

		' Line numbers start at 1; zero or negative asks for no line and gives "".
		If( НомерСтроки <= 0 ) Then
			Return ""
		End If

		Try
			If( Not IO.File.Exists(ОбычныйПутьКФайлу) ) Then
				Return ""
			End If

			Using stream As New IO.StreamReader(ОбычныйПутьКФайлу)
				' Lines are read one by one from the start, so the cost grows with the line
				' number.
				For i As Integer = 1 To НомерСтроки
					Dim kStr As String = stream.ReadLine()
					' Past the end of file the result is "" with no error recorded, the same as an
					' empty line.
					If( kStr Is Nothing ) Then
						' Нет такой строки
						Return ""
					End If

					If( i =  НомерСтроки ) Then
						Return kStr
					End If
				Next
			End Using
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return ""
	End Function

	''' <summary>
	''' Записать строку ТЕКСТА в файл.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу.</param>
	''' <param name="Текст">Строка ТЕКСТА, которую нужно записать.</param>
	''' <returns>Если правда, то запись выполнена корректно.</returns>
	<EnglishAlias("WriteText")>
	Public Shared Function ЗаписатьТекст(ПутьКФайлу As String, Текст As String) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(ПутьКФайлу)
		Try
			' StreamWriter(path) creates the file or overwrites it, writing UTF-8 without a byte
			' order mark.
			Using stream As New StreamWriter(ОбычныйПутьКФайлу)
				stream.Write(Текст)
				Return True
			End Using
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False
	End Function

	''' <summary>
	''' Записать строку ТЕКСТА во временный файл.
	''' </summary>
	''' <param name="Текст">Строка ТЕКСТА, которую нужно записать.</param>
	''' <param name="Расширение">Устанавливает расширение для файла. Может задаваться как с точкой, так и без. Если не
	''' задано, то по умолчанию txt.</param>
	''' <returns>Полный путь к записанному временному файлу или "", если при записи файла случилась ошибка.</returns>
	<EnglishAlias("WriteToTempFile")>
	Public Shared Function ЗаписатьВоВременныйФайл(Текст As String, Optional Расширение As String =  Nothing) As String
		m_LastError = ""
		If( String.IsNullOrWhiteSpace(Расширение) ) Then
			Расширение = ".txt"
		Else
			' IsNullOrWhiteSpace above guarantees at least one character here. "log" becomes
			' ".log", while ".log" is kept.
			If( Расширение.Substring(0,1) <> "." ) Then
				Расширение = "." & Расширение
			End If
		End If

		' The extension is appended to the whole generated name, e.g. "tmp1A2B.tmp" with ".log"
		' gives "tmp1A2B.tmp.log". That longer path is the one written and returned.
		Dim tempName As String = ПолучитьИмяВременногоФайла()
		Dim filename As String = tempName & Расширение
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(filename)
		Try
			' The empty file made under the name without the extension is not the one written.
			File.Delete(tempName)
			Using stream As New StreamWriter(ОбычныйПутьКФайлу)
				stream.Write(Текст)
				Return filename
			End Using
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return ""
	End Function

	''' <summary>
	''' Записать массив байтов во временный файл.
	''' </summary>
	''' <param name="МассивБайтов">Массив байт.</param>
	''' <param name="Расширение">Устанавливает расширение для файла. Может задаваться как с точкой, так и без. Если не
	''' задано, то по умолчанию txt.</param>
	''' <returns>Полный путь к записанному временному файлу или "", если при записи файла случилась ошибка.</returns>
	<EnglishAlias("WriteToTempFile")>
	Public Shared Function ЗаписатьВоВременныйФайл(МассивБайтов As Byte(), Optional Расширение As String =  Nothing) _
				As String
		m_LastError = ""
		If( String.IsNullOrWhiteSpace(Расширение) ) Then
			Расширение = ".txt"
		Else
			If( Расширение.Substring(0,1) <> "." ) Then
				Расширение = "." & Расширение
			End If
		End If

		Dim tempName As String = ПолучитьИмяВременногоФайла()
		Dim filename As String = tempName & Расширение
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(filename)
		Try
			' The empty file made under the name without the extension is not the one written.
			File.Delete(tempName)
			' FileMode.Create truncates the file if it already exists.
			Using stream As New FileStream(ОбычныйПутьКФайлу, FileMode.Create )
				stream.Write(МассивБайтов,0,МассивБайтов.Length)
				Return filename
			End Using
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return ""
	End Function

	''' <summary>
	''' Записать строку ТЕКСТА в указанную позицию файла. Заменить ее на имеющуюся.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу.</param>
	''' <param name="НомерСтроки">Номер строки 1..N.</param>
	''' <param name="Строка">Строка ТЕКСТА, которую нужно записать.</param>
	''' <returns>Если правда, то запись выполнена корректно.</returns>
	<EnglishAlias("WriteLine")>
	Public Shared Function ЗаписатьСтроку(ПутьКФайлу As String, НомерСтроки As Integer, Строка As String) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(ПутьКФайлу)
		Try
			If( Not IO.File.Exists(ОбычныйПутьКФайлу) ) Then
				Using stream As New StreamWriter(ОбычныйПутьКФайлу)
					For i As Integer = 1 To НомерСтроки-1
						stream.WriteLine("")
					Next
					stream.WriteLine(Строка)
				End Using
				Return True
			Else
				' An existing file is rewritten line by line into a temp file, which is then
				' copied over the original. ReadLine drops line endings and WriteLine adds
				' Environment.NewLine, so the result uses platform line endings and ends with one.
				Dim tempName As String = IO.Path.GetTempFileName()
				Using stream2 As New IO.StreamWriter(tempName)
					Using stream1 As New IO.StreamReader(ОбычныйПутьКФайлу)
						Dim n As Integer = 1
						Do
							Dim kStr As String = stream1.ReadLine()
							If( kStr Is Nothing ) Then
								If( n <= НомерСтроки ) Then
									For i As Integer = n To НомерСтроки-1
										stream2.WriteLine("")
									Next
									stream2.WriteLine(Строка)
								End If
								Exit Do
							End If

							' Line n is replaced, not shifted; every other line is copied
							' unchanged.
							If( n =  НомерСтроки ) Then
								stream2.WriteLine(Строка)
							Else
								stream2.WriteLine(kStr)
							End If
							n += 1
						Loop
					End Using
				End Using

				' The original is replaced only after both Using blocks have closed, because the
				' reader keeps the original open until then.
				File.Copy( tempName, ОбычныйПутьКФайлу, True )
				File.Delete(tempName)

				Return True
			End If
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False
	End Function

	''' <summary>
	''' Добавить строку ТЕКСТА в конец файла.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу.</param>
	''' <param name="Строка">Строка ТЕКСТА, которую нужно записать.</param>
	''' <returns>Если правда, то запись выполнена корректно.</returns>
	<EnglishAlias("AppendLine")>
	Public Shared Function ДобавитьСтроку(ПутьКФайлу As String, Строка As String) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(ПутьКФайлу)
		Try
			' Append mode creates the file if it is missing, so adding to a new path succeeds.
			Using stream As New IO.StreamWriter(ОбычныйПутьКФайлу, True)
				stream.WriteLine(Строка)
			End Using
			Return True
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return False
	End Function

	''' <summary>
	''' Вставить строку ТЕКСТА в указанную позицию файла. Имеющиеся строки сдвигаются дальше на
	''' одну позицию.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу.</param>
	''' <param name="НомерСтроки">Номер строки 1..N. Если такой строки
	''' нет, то строка добавляется в конец файла.</param>
	''' <param name="Строка">Строка ТЕКСТА, которую нужно записать.</param>
	''' <returns>Если правда, то запись выполнена корректно.</returns>
	<EnglishAlias("InsertLine")>
	Public Shared Function ВставитьСтроку(ПутьКФайлу As String, НомерСтроки As Integer, Строка As String) As Boolean
		m_LastError = ""
		Dim ОбычныйПутьКФайлу As String = Environment.ExpandEnvironmentVariables(ПутьКФайлу)
		Try
			If( Not IO.File.Exists(ОбычныйПутьКФайлу) ) Then
				Using stream As New StreamWriter(ОбычныйПутьКФайлу)
					For i As Integer = 1 To НомерСтроки-1
						stream.WriteLine("")
					Next
					stream.WriteLine(Строка)
				End Using
				Return True
			Else
				Dim tempName As String = IO.Path.GetTempFileName()
				Using stream2 As New IO.StreamWriter(tempName)
					Using stream1 As New IO.StreamReader(ОбычныйПутьКФайлу)
						Dim n As Integer = 1
						Do
							Dim kStr As String = stream1.ReadLine()
							If( kStr Is Nothing ) Then
								If( n <= НомерСтроки ) Then
									For i As Integer = n To НомерСтроки-1
										stream2.WriteLine("")
									Next
									stream2.WriteLine(Строка)
								End If
								Exit Do
							End If

							' The new line goes before existing line n, so lines a, b, c with "x"
							' at 2 become a, x, b, c.
							If( n =  НомерСтроки ) Then
								stream2.WriteLine(Строка)
							End If
							stream2.WriteLine(kStr)
							n += 1
						Loop
					End Using
				End Using

				' Same replace-after-close order as in ЗаписатьСтроку: the temp file is copied
				' over the original only once both streams are closed.
				File.Copy( tempName, ОбычныйПутьКФайлу, True )
				File.Delete(tempName)

				Return True
			End If
		Catch e As Exception
			m_LastError = e.Message
		End Try

		Return False
	End Function

#End Region

#Region "Операции над путями"


	''' <summary>
	''' Объединить части пути. 
	''' </summary>
	''' <param name="ЧастиПутей">Подпути. Предполагается, что это относительный путь и подпути - не есть
	''' абсолютные пути.</param>
	''' <returns>Объединенный путь.</returns>
	<EnglishAlias("CombinePath")>
	Public Shared Function ОбъединитьПути(ParamArray ЧастиПутей() As String) As String
		Return IO.Path.Combine(ЧастиПутей)
	End Function

	''' <summary>
	''' Объединить два пути в один.
	''' </summary>
	''' <param name="ЧастьПути1">Первая часть пути. Например "/home/user/".</param>
	''' <param name="ЧастьПути2">Вторая часть пути. Например "file.txt".</param>
	''' <returns>Объединенный путь. Например "/home/user/file.txt".</returns>
	<EnglishAlias("CombinePath")>
	Public Shared Function ОбъединитьПути(ЧастьПути1 As String, ЧастьПути2 As String) As String
		Return IO.Path.Combine(ЧастьПути1, ЧастьПути2)
	End Function

	''' <summary>
	''' Получить объект Диск по заданному пути.
	''' </summary>
	''' <param name="Путь">Путь в файловой системе или название диска.</param>
	''' <returns>Объект Диск.</returns>
	<EnglishAlias("GetDrive")>
	Public Shared Function ПолучитьДиск(Путь As String) As Диск
		' Unlike the file operations, the path helpers do not clear m_LastError first. A stale
		' message can remain after a successful call, and failure returns Nothing.
		Try
			Return New Диск( New DriveInfo(Путь) )
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Получить объект Каталог по заданному пути.
	''' </summary>
	''' <param name="Путь">Путь в файловой системе или название каталога.</param>
	''' <returns>Объект Каталог.</returns>
	<EnglishAlias("GetDirectory")>
	Public Shared Function ПолучитьКаталог(Путь As String) As Каталог
		Try
			Return New Каталог( New DirectoryInfo(Путь) )
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Извлечь каталог, содержащий файл по данному пути.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу в файловой системе.</param>
	''' <returns>Объект-каталог, в котором размещается файл.</returns>
	<EnglishAlias("GetDirectory")>
	Public Shared Function ПолучитьКаталогФайла(ПутьКФайлу As String) As Каталог
		Try
			Dim sfle As String = IO.Path.GetFileName(ПутьКФайлу)
			' The count passed is the path length minus the file name length, e.g. "/a/b/c.txt" is
			' 10 - 5 = 5, so the trailing separator stays in the folder path.
			Return New Каталог(New IO.DirectoryInfo(РасширенияТипаСтрока.Лев(ПутьКФайлу, ПутьКФайлу.Length - sfle.Length)))
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Получить полное имя по заданному пути.
	''' </summary>
	''' <param name="Путь">Путь в файловой системе.</param>
	''' <returns>Строка полного пути.</returns>
	<EnglishAlias("GetFullDirectoryName")>
	Public Shared Function ПолучитьПолноеИмяКаталога(Путь As String) As String
		Try
			Return New Каталог( New DirectoryInfo(Путь) ).ПолноеИмя
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Извлечь полное имя каталога, содержащий файл по данному пути.
	''' </summary>
	''' <param name="ПутьКФайлу">Путь к файлу в файловой системе.</param>
	''' <returns>Строку полного пути к каталогу, в котором размещается файл.</returns>
	<EnglishAlias("GetFullDirectoryName")>
	Public Shared Function ПолучитьПолноеИмяКаталогаФайла(ПутьКФайлу As String) As String
		Try
			Dim sfle As String = IO.Path.GetFileName(ПутьКФайлу)
			Return New Каталог((New IO.DirectoryInfo(РасширенияТипаСтрока.Лев(ПутьКФайлу, ПутьКФайлу.Length - sfle.Length)))).ПолноеИмя
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Получить имя каталога по заданному пути.
	''' </summary>
	''' <param name="Путь">Путь в файловой системе для файла или каталога.</param>
	''' <returns>Строка имени каталога.</returns>
	<EnglishAlias("GetDirectoryName")>
	Public Shared Function ПолучитьИмяКаталога(Путь As String) As String
		' This is the name of the innermost folder containing the path, e.g. "/home/u/a.txt" gives
		' "u".
		Return IO.Path.GetFileName( IO.Path.GetDirectoryName(Путь) )
	End Function

	''' <summary>
	''' Получить расширение файла.
	''' </summary>
	''' <param name="Путь">Путь в файловой системе к файлу или каталогу.</param>
	''' <returns>Расширение имени файла, включая точку в начале или "" если точки нет.
	''' Если Путь является путем к папке, то возвращает то, что находится после последней точки в пути,
	''' если точка не является первым символом имени папки.</returns>
	<EnglishAlias("GetExtension")>
	Public Shared Function ПолучитьРасширение(Путь As String) As String
		Return IO.Path.GetExtension(Путь)
	End Function

	''' <summary>
	''' Изменить расширение файла.
	''' </summary>
	''' <param name="Путь">Путь в файловой системе к файлу или каталогу. 
	''' Может не содержать расширение.</param>
	''' <param name="Расширение">Новое расширение.
	''' Должно иметь вид пример ".расширение" или "расширение", то есть должно содержать точку в начале. 
	''' Пробелы в начале и конце не приветствуются, так как используются как есть, иди добавляются, если их нет.</param>
	''' <returns>Новый файл с измененным расширением.</returns>
	<EnglishAlias("SetExtension")>
	Public Shared Function УстановитьРасширение(Путь As String, Расширение As String) As String
		Dim oldExtension As String = IO.Path.GetExtension(Путь)
		Dim newExtension As String
		' "txt" becomes ".txt", while ".txt" is used as is.
		If( Расширение.Substring(0,1) = "." ) Then
			newExtension = Расширение
		Else
			newExtension = "." & Расширение
		End If

		' Case is ignored only on Windows. There "a.TXT" with ".txt" returns the path unchanged;
		' elsewhere it is renamed to "a.txt".
		If( String.Compare(oldExtension, newExtension, ОС.Платформа() =  ПлатформыОС.Виндовс) = 0 ) Then
			Return Путь
		End If

		' The path is rebuilt from its folder and bare name, e.g. "/home/u/a.txt" with "md" gives
		' "/home/u/a.md".
		Return IO.Path.Combine( IO.Path.GetDirectoryName(Путь), System.IO.Path.GetFileNameWithoutExtension(Путь) & newExtension )
	End Function

	''' <summary>
	''' Возвращает имя файла из заданного пути, включая расширение.
	''' </summary>
	''' <param name="Путь">Путь в файловой системе к файлу или каталогу.</param>
	''' <returns>Имя файла.</returns>
	<EnglishAlias("GetFileName")>
	Public Shared Function ПолучитьИмяФайла(Путь As String) As String
		Return System.IO.Path.GetFileName(Путь)
	End Function

	''' <summary>
	''' Возвращает ИмяФайла без расширения из заданного пути.
	''' </summary>
	''' <param name="Путь">Путь в файловой системе к файлу или каталогу.</param>
	''' <returns>Имя файла без расширения.</returns>
	<EnglishAlias("GetFileNameWithoutExtension")>
	Public Shared Function ПолучитьИмяФайлаБезРасширения(Путь As String) As String
		Return System.IO.Path.GetFileNameWithoutExtension(Путь)
	End Function

	''' <summary>
	''' Возвращает строку полного пути к файлу или каталогу.
	''' </summary>
	''' <param name="Путь">Путь к файлу или каталогу в файловой системе. Может быть абсолютным или относительным.
	''' Может содержать переменные среды виде строки вида %VARIABLE%. Они будут автоматически заменены соответствующими значениями.</param>
	''' <returns>Строка, возвращающая абсолютный полный путь к наиболее верхнему каталогу ФС.</returns>
	<EnglishAlias("GetFullPath")>
	Public Shared Function ПолучитьПолныйПуть(Путь As String) As String
		Return System.IO.Path.GetFullPath( Environment.ExpandEnvironmentVariables(Путь) )
	End Function

	''' <summary>
	''' Получает относительный путь от одного пути к другому, включая как абсолютные, так
	''' и относительные пути.
	''' </summary>
	''' <param name="Путь">Путь, для которого нужно получить относительный путь, источник, пример
	''' ДокументыПользователя/MySample.rtf".</param>
	''' <param name="ОтносительноПути">Исходный путь. Относительный или абсолютный путь.
	''' Пример: ДокументыПользователя/IncomingMessages"".</param>
	''' <returns>Относительный путь. Из предыдущих примеров, ../MySample.rtf".</returns>
	<EnglishAlias("GetRelativePath")>
	Public Shared Function ПолучитьОтносительныйПуть(Путь As String, ОтносительноПути As String) As String
		' The base path is passed first and the target second, the reverse of this function's own
		' parameter order.
		Return PathNetCore.GetRelativePath( ОтносительноПути, Путь )
	End Function

	''' <summary>
	''' Возвращает массив символов запрещенных имен файлов.
	''' </summary>
	''' <returns>Массив символов запрещенных имен файлов.</returns>
	<EnglishAlias("GetInvalidFileNameChars")>
	Public Shared Function ПолучитьНедопустимыеСимволыИмениФайла() As Char()
		Return System.IO.Path.GetInvalidFileNameChars()
	End Function

	''' <summary>
	''' Возвращает массив символов запрещенных путей.
	''' </summary>
	''' <returns>Массив символов запрещенных путей.</returns>
	<EnglishAlias("GetInvalidPathChars")>
	Public Shared Function ПолучитьНедопустимыеСимволыПути() As Char()
		Return System.IO.Path.GetInvalidPathChars()
	End Function

	''' <summary>
	''' Возвращает признак наличия расширения у имени файла.
	''' </summary>
	''' <param name="Путь">Проверяемый путь в файловой системе, включая имя файла.</param>
	''' <returns>Если правда, то есть расширение; ложь в противном случае.</returns>
	<EnglishAlias("HasExtension")>
	Public Shared Function ЕстьРасширение(Путь As String) As Boolean
		Return System.IO.Path.GetExtension(Путь) <> ""
	End Function

	''' <summary>
	''' Получить специальный каталог os.
	''' </summary>
	''' <param name="ВидКаталога">Вид каталога, одно из кодов ВидСпециальногоКаталога. Его можно сконструировать путем
	''' складывания.</param>
	''' <param name="СоздатьЕслиНеСуществует">Если правда, то создаст каталог в случае, если его нет.</param>
	''' <returns>Объект Каталог, соответствующий запрошенному объекту, или Nothing в случае ошибки.</returns>
	<EnglishAlias("GetSpecialFolder")>
	Public Shared Function ПолучитьСпециальныйКаталог(ВидКаталога As КодыСпециальныхКаталогов, 
			Optional СоздатьЕслиНеСуществует As Boolean = False) As Каталог
		Try
			' "User profiles" is taken as the parent of the current user's profile folder. Every
			' other code is cast directly to SpecialFolder, so those codes must keep
			' SpecialFolder's numeric values.
			If( ВидКаталога =  КодыСпециальныхКаталогов.ПрофилиПользователей ) Then
				Return New Каталог( System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile, _
				                    If(СоздатьЕслиНеСуществует, System.Environment.SpecialFolderOption.Create, System.Environment.SpecialFolderOption.DoNotVerify)), 
				                    False ).Родитель
			Else
				' DoNotVerify returns the path even when the folder does not exist.
				Return New Каталог( System.Environment.GetFolderPath( CType(ВидКаталога,System.Environment.SpecialFolder),
				                    If(СоздатьЕслиНеСуществует, System.Environment.SpecialFolderOption.Create, System.Environment.SpecialFolderOption.DoNotVerify)), 
				                    False )
			End If
		Catch e As Exception
			m_LastError = e.Message
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Добавить разделитель пути в конце строки, если это еще не сделалано.
	''' </summary>
	''' <param name="ПутьККаталогу">Путь к каталогу.</param>
	''' <returns>Путь с концевым добавленным разделителем, если его не было.</returns>
	<EnglishAlias("WithPathSeparator")>
	Public Shared Function СРазделителемПути(ПутьККаталогу As String) As String
		' Trailing whitespace is trimmed before the test. "" gives just the separator, "/tmp"
		' gives "/tmp/", and "/tmp/" stays the same.
		Dim ДобавляемыйРазделитель As String = System.IO.Path.DirectorySeparatorChar.ToString()
		ПутьККаталогу = ПутьККаталогу?.TrimEnd()
		If( ПутьККаталогу Is Nothing OrElse ПутьККаталогу =  "" ) Then
			Return ДобавляемыйРазделитель
		End If

		Dim lastChar As String = ПутьККаталогу.Substring( ПутьККаталогу.Length-1, 1 )
		If( lastChar =  ДобавляемыйРазделитель ) Then
			Return ПутьККаталогу
		End If

		Return ПутьККаталогу & ДобавляемыйРазделитель
	End Function

#End Region

End Class
