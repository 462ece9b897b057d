' Stand-in for Numeria.IO.PatternMatcher: DOS-style name masks ("*" any run, "?" one character).
Imports System.Text.RegularExpressions

Namespace Global.Numeria.IO

    Public NotInheritable Class PatternMatcher

        ''' <summary>
        ''' True when the whole name fits the mask; letter case is ignored.
        ''' </summary>
        Public Shared Function StrictMatchPattern(expression As String, name As String) As Boolean
            Dim re As String = "^" & Regex.Escape(expression).Replace("\*", ".*").Replace("\?", ".") & "$"
            ' As in DOS, a closing ".*" also fits a name without an extension, so "*.*" fits every name.
            If re.EndsWith("\..*$") Then re = re.Substring(0, re.Length - 5) & "(\..*)?$"
            Return Regex.IsMatch(name, re, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        End Function

    End Class

End Namespace
