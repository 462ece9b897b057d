''' <summary>
''' Runs delegates as background jobs and keeps every started job in one shared list so that jobs
''' can be found, filtered, waited on and cleaned up later. Each Выполнить overload builds an
''' ФоновоеЗадание, which starts its own Task in its constructor, and then records it in
''' m_FoneTasks. Lookup, filtering and cleanup all walk that list under its lock. The wait methods
''' take the caller's array, not the shared list. Finished jobs stay listed, and keep their token
''' source and Task, until УдалитьЗавершенные disposes and removes them.
''' </summary>
<PerfolentaType>
<EnglishAlias("BackgroundJobsManager")>
Public Class МенеджерФоновыхЗаданий
    ' Every use of the list holds its lock, as jobs may start jobs on other threads.
    Private Shared m_FoneTasks As New List(Of ФоновоеЗадание)

    <EnglishAlias("Execute")>
    Public Shared Function Выполнить(Метод As [Delegate], Параметры As Массив, Optional Ключ As String = Nothing, Optional Наименование As String = Nothing) As ФоновоеЗадание
        ' The job is already running when it is added, so the list only tracks it. The lock covers
        ' just the Add, because other threads may read or clean the list at the same time.
        Dim J As New ФоновоеЗадание(Метод, Параметры, Ключ, Наименование)
        SyncLock m_FoneTasks
            m_FoneTasks.Add(J)
        End SyncLock
        Return J
    End Function

    <EnglishAlias("Execute")>
    Public Shared Function Выполнить(Метод As [Delegate], Параметры As Массив(Of Object), Optional Ключ As String = Nothing, Optional Наименование As String = Nothing) As ФоновоеЗадание
        Dim J As New ФоновоеЗадание(Метод, Параметры, Ключ, Наименование)
        SyncLock m_FoneTasks
            m_FoneTasks.Add(J)
        End SyncLock
        Return J
    End Function

    ''' <summary>
    ''' When Параметры is left out, only the parameterless and one-argument delegate types can run
    ''' without failing. The general branch of the job then passes just the cancel object.
    ''' </summary>
    <EnglishAlias("Execute")>
    Public Shared Function Выполнить(Метод As [Delegate], Optional Параметры() As Object = Nothing, Optional Ключ As String = Nothing, Optional Наименование As String = Nothing) As ФоновоеЗадание
        Dim J As New ФоновоеЗадание(Метод, Параметры, Ключ, Наименование)
        SyncLock m_FoneTasks
            m_FoneTasks.Add(J)
        End SyncLock
        Return J
    End Function

    ''' <summary>
    ''' Linear scan that returns the first job whose identifier compares equal, or Nothing when the
    ''' list has no match.
    ''' </summary>
    <EnglishAlias("FindByUUID")>
    Public Shared Function НайтиПоУникальномуИдентификатору(УникальныйИдентификатор As УникальныйИдентификатор) As ФоновоеЗадание
        SyncLock m_FoneTasks
            For Each J As ФоновоеЗадание In m_FoneTasks
                If J.УникальныйИдентификатор = УникальныйИдентификатор Then
                    Return J
                End If
            Next
        End SyncLock
        Return Nothing
    End Function

    <EnglishAlias("WaitForCompletion")>
    Public Shared Sub ОжидатьЗавершения(ФоновыеЗадания As Массив(Of ФоновоеЗадание), Optional Таймаут As Integer = 0)
        ' Only the Task of each job in the caller's array is collected. The shared list is not
        ' read, so no lock is taken.
        Dim Tasks As New List(Of Task)
        For Each F As ФоновоеЗадание In ФоновыеЗадания
            Tasks.Add(F.Task)
        Next
        ' The timeout is in seconds and 0 means wait without limit, so Таймаут = 5 waits at most
        ' 5000 ms. If a job faulted or was cancelled, Task.WaitAll throws an AggregateException.
        If Таймаут = 0 Then
            Task.WaitAll(Tasks.ToArray)
        Else
            Task.WaitAll(Tasks.ToArray, Таймаут * 1000)
        End If
    End Sub

    <EnglishAlias("WaitForCompletionAny")>
    Public Shared Sub ОжидатьЗавершенияЛюбого(ФоновыеЗадания As Массив(Of ФоновоеЗадание), Optional Таймаут As Integer = 0)
        Dim Tasks As New List(Of Task)
        For Each F As ФоновоеЗадание In ФоновыеЗадания
            Tasks.Add(F.Task)
        Next
        ' Same seconds-to-milliseconds rule as ОжидатьЗавершения. Task.WaitAny returns as soon as
        ' one job ends or the time runs out.
        If Таймаут = 0 Then
            Task.WaitAny(Tasks.ToArray)
        Else
            Task.WaitAny(Tasks.ToArray, Таймаут * 1000)
        End If
    End Sub

    ''' <summary>
    ''' With no filter, every job is returned in insertion order. Otherwise a job is returned only
    ''' if it matches every key present in Отбор. Keys that are absent do not restrict the result.
    ''' The result is a new array, so the caller can walk it without the lock.
    ''' </summary>
    <EnglishAlias("GetBackgroundJobs")>
    Public Shared Function ПолучитьФоновыеЗадания(Optional Отбор As Структура = Nothing) As Массив(Of ФоновоеЗадание)
        Dim М As New Массив(Of ФоновоеЗадание)
        If Отбор Is Nothing Then
            SyncLock m_FoneTasks
                For Each J As ФоновоеЗадание In m_FoneTasks
                    М.Добавить(J)
                Next
            End SyncLock
        Else
            'добавляем в массив сохраняя порядок m_FoneTasks
            Dim НайденныйУникальныйИдентификатор As УникальныйИдентификатор = Nothing
            ' If the value cannot be assigned as an identifier, the error is swallowed. The
            ' identifier stays Nothing, and no filtering by identifier happens.
            Try
                If Отбор.СодержитКлюч("УникальныйИдентификатор") Then
                    НайденныйУникальныйИдентификатор = Отбор("УникальныйИдентификатор").Значение
                End If
            Catch
            End Try
            Dim НайденныйКлюч As String = If(Отбор.СодержитКлюч("Ключ"), Отбор("Ключ").Значение.ToString, Nothing)
            Dim НайденноеНаименование As String = If(Отбор.СодержитКлюч("Наименование"), Отбор("Наименование").Значение.ToString, Nothing)
            Dim НайденноеИмяМетода As String = If(Отбор.СодержитКлюч("ИмяМетода"), Отбор("ИмяМетода").Значение.ToString, Nothing)
            Dim НайденноеСостояние As Integer? = If(Отбор.СодержитКлюч("Состояние"), Отбор("Состояние").ПолучитьКакЦел32, Nothing)
            Dim НайденноеНачало As Date? = If(Отбор.СодержитКлюч("Начало"), Отбор("Начало").ПолучитьКакДату, Nothing)
            Dim НайденныйКонец As Date? = If(Отбор.СодержитКлюч("Конец"), Отбор("Конец").ПолучитьКакДату, Nothing)
            Dim НайденноеРегламентноеЗадание As Object = If(Отбор.СодержитКлюч("РегламентноеЗадание"), Отбор("РегламентноеЗадание").Значение, Nothing)

            SyncLock m_FoneTasks
                For Each J As ФоновоеЗадание In m_FoneTasks
                    ' The nested Ifs and Continue For statements together mean that one mismatched
                    ' criterion skips the job.
                    If НайденныйУникальныйИдентификатор Is Nothing OrElse Not НайденныйУникальныйИдентификатор <> J.УникальныйИдентификатор Then
                        If НайденныйКлюч Is Nothing OrElse НайденныйКлюч = J.Ключ Then
                            If НайденноеНаименование Is Nothing OrElse НайденноеНаименование = J.Наименование Then
                                If НайденноеИмяМетода Is Nothing OrElse НайденноеИмяМетода = J.ИмяМетода Then
                                    If НайденноеСостояние IsNot Nothing AndAlso НайденноеСостояние <> J.Состояние Then
                                        Continue For
                                    End If
                                    If НайденноеНачало IsNot Nothing AndAlso НайденноеНачало <> J.Начало Then
                                        Continue For
                                    End If
                                    If НайденныйКонец IsNot Nothing AndAlso НайденныйКонец <> J.Конец Then
                                        Continue For
                                    End If
                                    If НайденноеРегламентноеЗадание IsNot Nothing AndAlso НайденноеРегламентноеЗадание <> J.РегламентноеЗадание Then
                                        Continue For
                                    End If
                                    М.Добавить(J)
                                End If
                            End If
                        End If
                    End If
                Next
            End SyncLock
        End If
        Return М
    End Function

    <EnglishAlias("DeleteEnded")>
    Public Shared Sub УдалитьЗавершенные()
        SyncLock m_FoneTasks
            ' Walking from the end keeps RemoveAt from shifting items not yet visited. With 3
            ' jobs, indices 2, 1 and 0 are checked.
            For I As Integer = m_FoneTasks.Count To 1 Step -1
                Dim F As ФоновоеЗадание = m_FoneTasks(I - 1)
                ' Only jobs in a final Task status are disposed. Disposing a Task that has not
                ' finished would throw.
                If F.Task.Status = TaskStatus.Canceled OrElse F.Task.Status = TaskStatus.Faulted OrElse F.Task.Status = TaskStatus.RanToCompletion Then
                    F.Dispose()
                    m_FoneTasks.RemoveAt(I - 1)
                End If
            Next
        End SyncLock
    End Sub

End Class
