' Stand-in for the TIMSS API: the common helpers the project's code calls. Not the real framework.
Imports System.Runtime.CompilerServices

Namespace TIMSS.Common

    Public Class Utilities

        ''' <summary>Nothing and "" are equal, as VB compares strings.</summary>
        Public Shared Function StringsEqual(a As String, b As String, Optional ignoreCase As Boolean = False) As Boolean
            Return String.Equals(If(a, ""), If(b, ""), If(ignoreCase, StringComparison.OrdinalIgnoreCase, StringComparison.Ordinal))
        End Function

        Public Shared Function StringInArr(value As String, values() As String) As Boolean
            Return values IsNot Nothing AndAlso values.Contains(value)
        End Function

    End Class

    Public Module Functions

        ''' <summary>A SQL string literal; Nothing becomes NULL.</summary>
        <Extension()>
        Public Function QuoteString(value As String) As String
            If value Is Nothing Then Return "NULL"
            Return "'" & value.Replace("'", "''") & "'"
        End Function

        Public Function InvariantDateFormat(value As Date) As String
            Return value.ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        End Function

    End Module

    Public Class Currency

        ''' <summary>Rounds an amount to the number of decimals of the currency (CURRENCY table, 2 when unknown).</summary>
        Public Shared Function Round(amount As Decimal, currencyCode As String) As Decimal
            Dim t = TIMSS.HostDb.Query("SELECT DECIMAL_PLACES FROM CURRENCY WHERE CURRENCY_CODE = @p0", currencyCode)
            Dim places = If(t.Rows.Count > 0, CInt(t.Rows(0)(0)), 2)
            Return Math.Round(amount, places, MidpointRounding.AwayFromZero)
        End Function

    End Class

End Namespace
