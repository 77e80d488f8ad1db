Namespace fenlaVioFilter

    ''' <summary>
    ''' Names the values a filter offers: the database file and the table and column that hold the
    ''' values, and for look-ups the table with their key and display text.
    ''' </summary>
    Public Class clsDbParameter
        Public Property DatenbankPfad As String
        Public Property Tabelle As String
        Public Property Spalte As String
        Public Property LookUpTabelle As String
        Public Property LookUpSchluessel As String
        Public Property LookUpText As String
    End Class

End Namespace
