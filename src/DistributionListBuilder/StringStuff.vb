Option Compare Text

Namespace DistributionListBuilder
Module StringStuff

    Public Function QuerySafe(ByVal aString As String) As String
        QuerySafe = Nothing
        ' Both Nothing and empty input return Nothing, since Len counts Nothing as zero.
        If Len(aString) = 0 Then
            Exit Function
        End If

        ' Collapsing existing pairs first stops double escaping: O'Brien and O''Brien both end as
        ' O''Brien.
        QuerySafe = Replace(aString, "''", "'")
        QuerySafe = Replace(QuerySafe, "'", "''")
    End Function

    Public Function iIntFromBool(ByVal bTemp As Boolean) As Integer
        If bTemp Then
            iIntFromBool = 1
        Else
            iIntFromBool = 0
        End If
    End Function

End Module
End Namespace
