Imports System
Imports Microsoft.VisualBasic

<PerfolentaType>
<EnglishAlias("NotifyDescription")>
Public Class ОписаниеОповещения
	
	''' <summary>
	''' Параметры процедуры обработки оповещения.
	''' </summary>
	<EnglishAlias("AdditionalParameters")>
	Public Property ДополнительныеПараметры As Object
	
	''' <summary>
	''' Ссылка на процедуру обработки оповещения.
	''' </summary>
	<EnglishAlias("NotifyProcedure")>
	Public ReadOnly Property ПроцедураОповещения As [Delegate]
	
	''' <summary>
	''' Ссылка на процедуру, вызываемую после завершения обработки оповещения. При ее отсутствии, в случае ошибки в обработчике оповещения будет вывести текст стандартного сообщения.
	''' </summary>
	<EnglishAlias("ErrorHandlerProcedure")>
	Public ReadOnly Property ПроцедураОбработкиОшибок As [Delegate]
	
	''' <summary>
	''' The error handler is optional. Nothing means no error handler is set.
	''' </summary>
	Public Sub New(СсылкаНаПроцедуруОповещения As [Delegate], Optional ПараметрыПроцедуры As Object = Nothing, Optional СсылкаНаПроцедуруОбработкиОшибок As [Delegate] = Nothing)
		
		ДополнительныеПараметры = ПараметрыПроцедуры
		' Read-only auto-properties can only be assigned here, through their backing fields. After
		' construction the two procedures are fixed, while ДополнительныеПараметры stays writable.
		_ПроцедураОповещения = СсылкаНаПроцедуруОповещения
		_ПроцедураОбработкиОшибок = СсылкаНаПроцедуруОбработкиОшибок
		
	End Sub

End Class
