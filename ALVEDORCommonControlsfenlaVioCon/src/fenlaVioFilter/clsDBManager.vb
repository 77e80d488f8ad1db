Imports ALVEDOR.Basics.fenlaVioDbConn

Namespace fenlaVioFilter

    ''' <summary>
    ''' Builds the tables that the structured-data filter shows. Column 0 is the check box, column 1
    ''' the text, then the key; the first row is the "alle" row. The rows are sorted as
    ''' ucFilterFuerStrukturierteDaten matches the stored values against them.
    ''' </summary>
    Friend Class clsDBManager
        Public Shared ReadOnly Property Instance As New clsDBManager

        ''' <summary>The distinct values of the column, sorted by their upper-case text with umlauts spelled out.</summary>
        Public Function erzeugeDatatableFuerStrukurierteDaten(ByVal p As clsDbParameter) As DataTable
            Dim table As DataTable = NeueTabelle(Nothing)
            Dim werte As New List(Of String)
            For Each row As Object() In Lesen(p.DatenbankPfad, "SELECT DISTINCT " & p.Spalte & " FROM " & p.Tabelle & " WHERE " & p.Spalte & " IS NOT NULL", 1)
                werte.Add(row(0).ToString())
            Next
            For Each wert In werte.OrderBy(Function(w) w.ToUpper.Replace("Ä", "AE").Replace("Ö", "OE").Replace("Ü", "UE").Replace("ß", "SS"), StringComparer.Ordinal)
                table.Rows.Add(False, wert)
            Next
            Return table
        End Function

        ''' <summary>Text and numeric key of the look-up table, sorted by key.</summary>
        Public Function erzeugeDatatableFuerLookUp(ByVal p As clsDbParameter) As DataTable
            Dim table As DataTable = NeueTabelle(GetType(Double))
            For Each row As Object() In Lesen(p.DatenbankPfad, "SELECT " & p.LookUpText & ", " & p.LookUpSchluessel & " FROM " & p.LookUpTabelle & " ORDER BY " & p.LookUpSchluessel, 2)
                table.Rows.Add(False, row(0).ToString(), Convert.ToDouble(row(1)))
            Next
            Return table
        End Function

        ''' <summary>Text and key of the look-up rows that the column refers to, sorted by text.</summary>
        Public Function erzeugeDatatableFuerStrukturierteDatenMitJoin(ByVal p As clsDbParameter) As DataTable
            Dim table As DataTable = NeueTabelle(GetType(String))
            For Each row As Object() In Lesen(p.DatenbankPfad, "SELECT DISTINCT l." & p.LookUpText & ", l." & p.LookUpSchluessel & " FROM " & p.Tabelle & " t INNER JOIN " & p.LookUpTabelle &
                                              " l ON t." & p.Spalte & " = l." & p.LookUpSchluessel & " ORDER BY l." & p.LookUpText, 2)
                table.Rows.Add(False, row(0).ToString(), row(1).ToString())
            Next
            Return table
        End Function

        Private Shared Function NeueTabelle(ByVal schluesselTyp As Type) As DataTable
            Dim table As New DataTable
            table.Columns.Add("Auswahl", GetType(Boolean))
            table.Columns.Add("Text", GetType(String))
            If schluesselTyp IsNot Nothing Then table.Columns.Add("Schluessel", schluesselTyp)
            table.Rows.Add(False, "alle")
            Return table
        End Function

        Private Shared Function Lesen(ByVal pfad As String, ByVal sql As String, ByVal anzahlFelder As Integer) As List(Of Object())
            Dim rows As New List(Of Object())
            Using db As New clsConnDB, rs As New clsConnRS With {.Database = db}
                db.OpenDatabase(pfad)
                rs.SQL(sql, "Filter")
                Do While Not rs.EOF
                    rows.Add(Enumerable.Range(0, anzahlFelder).Select(Function(i) rs.Field(i)).ToArray())
                    rs.MoveNext()
                Loop
            End Using
            Return rows
        End Function
    End Class

End Namespace
