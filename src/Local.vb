Public Class Local
    Public Shared Function StringToFloat(ByVal floatstring As String) As Single
        Try
            Return Single.Parse(floatstring, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture)
        Catch
            ' If invariant parsing fails, as it does on a decimal comma, retry in the current
            ' culture with points turned into commas.
            Return System.Convert.ToSingle(floatstring.Replace(".", ","))
        End Try
    End Function

    Public Shared Function FloatToString(ByVal value As Single) As String
        ' Formats in the current culture, so a comma decimal mark is swapped for a point.
        Return value.ToString().Replace(",", ".")
    End Function

End Class
