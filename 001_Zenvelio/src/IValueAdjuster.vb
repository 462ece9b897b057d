''' <summary>
''' Two fallback adjusters coerce a wrapped УниТип value to a target type and return the input
''' unchanged when its type already matches. The Boolean adjuster falls back to False when CBool
''' throws. The other adjuster tries CTypeDynamic, then the default instance of a value type, then
''' Nothing.
''' </summary>
Friend NotInheritable Class BooleanTypeAdjuster
    Implements IValueAdjuster
    Public Function Adjust(ByVal Значение As УниТип, ByVal tp As Type) As УниТип Implements IValueAdjuster.Adjust
        If Значение.ТипЗнч Is GetType(Boolean) Then Return Значение
        Try
            Return New УниТип(CBool(Значение.Значение))
        Catch
        End Try
        Return New УниТип(False)
    End Function
End Class

Friend NotInheritable Class OtherTypeAdjuster
    Implements IValueAdjuster
    Public Function Adjust(ByVal Значение As УниТип, ByVal tp As Type) As УниТип Implements IValueAdjuster.Adjust
        If tp Is Значение.ТипЗнч Then Return Значение
        Try
            Return New УниТип(CTypeDynamic(Значение.Значение, tp))
        Catch
        End Try
        Try
            ' Passing True for nonPublic lets Activator build the zero value of any value type,
            ' such as 0 for Int32, when conversion has failed.
            If tp.IsValueType Then Return New УниТип(Activator.CreateInstance(tp, True))
        Catch
        End Try
        Return Nothing
    End Function
End Class
