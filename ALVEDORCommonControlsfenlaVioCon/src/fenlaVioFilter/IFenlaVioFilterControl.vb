Namespace fenlaVioFilter

    ''' <summary>
    ''' A control that frmFilterBaseForm shows: it is given the column, the stored values and the
    ''' database, shows them, tells whether its choice is valid, and writes the choice back.
    ''' </summary>
    Public Interface IFenlaVioFilterControl
        Event bnFilterValid(ByVal Valid As Boolean)
        Sub bnFilterInitialisieren(ByVal SpaltenBezeichnung As String, ByRef Werte As List(Of String), ByVal DbParameter As clsDbParameter)
        Sub bnFilterAuslesen()
        Sub WerteAnzeigen()
    End Interface

End Namespace
