' Formats dates with the universal sortable "u" pattern minus its Z, giving "yyyy-MM-dd HH:mm:ss",
' then trims that to the date or the time; the time zone of the value is not converted.
Namespace XMLClasses
    Public Module modDateTime

        Public Function DateToString(ByVal dDate As Date) As String
            Dim sTemp As String
            sTemp = dDate.ToString("u")
            'remove the Z
            sTemp = sTemp.Replace("Z", "")
            Try
                ' The time is dropped only at exactly midnight, so such values come out as the ten
                ' characters "yyyy-MM-dd".
                If dDate.TimeOfDay.Ticks = 0 Then sTemp = sTemp.Remove(10)
            Catch ex As Exception
                ' do nothing
            End Try
            DateToString = sTemp
        End Function

        Public Function DateToStringNoTime(ByVal dDate As Date) As String
            Dim sTemp As String
            sTemp = dDate.ToString("u")
            'remove the Z
            sTemp = sTemp.Replace("Z", "")
            sTemp = sTemp.Remove(10)
            DateToStringNoTime = sTemp
        End Function


        Public Function DateToStringWithTime(ByVal dDate As Date) As String
            Dim sTemp As String
            sTemp = dDate.ToString("u")
            'remove the Z
            sTemp = sTemp.Replace("Z", "")
            Return sTemp
        End Function
        Public Function TimeToString(ByVal dDate As Date) As String
            Dim sTemp As String
            sTemp = dDate.ToString("u")
            'remove the Z
            sTemp = sTemp.Replace("Z", "")
            ' Skips the ten date characters and the separating space, leaving "HH:mm:ss".
            sTemp = sTemp.Substring(11)
            Return sTemp
        End Function

        ''' <summary>
        ''' Tests the current UI culture's currency decimal separator: returns False when it is a
        ''' period and True for anything else.
        ''' </summary>
        Public Function CommaThousandSeparator() As Boolean
            CommaThousandSeparator = True
            If Globalization.CultureInfo.CurrentUICulture.NumberFormat.CurrencyDecimalSeparator = "." Then
                CommaThousandSeparator = False
            End If
        End Function

    End Module
End Namespace
