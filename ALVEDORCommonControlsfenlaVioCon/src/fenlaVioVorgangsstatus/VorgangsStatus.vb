' Builds an SQL filter fragment to append to a WHERE clause, shaped by the display kind passed to
' the constructor. SqlCommand picks the builder: Regie and Projekt share one that joins an
' AAuftragStatus list and a BAuftragStatus list with OR, while Wartung matches the AStatus values,
' quoted, against WartAuftraege.Status. Callers fill AStatus and BStatus before reading
' SqlCommand. An empty selection gives an empty string, so no filter is added.
Namespace fenlaVioVorgangsstatus

    Public Class Vorgangsstatus
        Public Sub New(ByVal art As AnzeigeArt)
            _art = art
        End Sub
        ''' <summary>
        ''' Any AnzeigeArt value other than the three listed throws ArgumentException.
        ''' </summary>
        Public ReadOnly Property SqlCommand() As String
            Get
                Select Case _art
                    Case AnzeigeArt.Regie
                        Return getSqlRegieUndProjekt()
                    Case AnzeigeArt.Projekt
                        Return getSqlRegieUndProjekt()
                    Case AnzeigeArt.Wartung
                        Return getWartungSql()
                    Case Else
                        Throw New ArgumentException("Art wurde nicht gesetzt")
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Example: AStatus {1,2} and BStatus {5} give " AND (AAuftragStatus IN ( 1 , 2)  OR
        ''' BAuftragStatus IN ( 5 )) ". When both lists are empty, the result is an empty string.
        ''' </summary>
        Private Function getSqlRegieUndProjekt() As String
            Dim statusA As String = String.Empty
            Dim statusB As String = String.Empty
            Dim result As String = String.Empty

            For Each i As Integer In _astatus
                If String.IsNullOrEmpty(statusA) Then
                    statusA = String.Format("( {0} ", i)
                Else
                    statusA = String.Format("{0}, {1}", statusA, i)
                End If
            Next
            If Not String.IsNullOrEmpty(statusA) Then
                statusA += ")"
            End If

            For Each i As Integer In _bstatus
                If String.IsNullOrEmpty(statusB) Then
                    statusB = String.Format("( {0} ", i)
                Else
                    statusB = String.Format("{0}, {1}", statusB, i)
                End If
            Next
            If Not String.IsNullOrEmpty(statusB) Then
                statusB += ")"
            End If

            If Not String.IsNullOrEmpty(statusA) Then
                result = String.Format(" AND (AAuftragStatus IN {0} ", statusA)
            End If

            If Not String.IsNullOrEmpty(statusB) Then
                ' When only BStatus has values, the outer parenthesis opens here, so the closing
                ' ") " below still balances.
                If String.IsNullOrEmpty(result) Then
                    result = " AND ("
                Else
                    result += " OR "
                End If
                result += String.Format("BAuftragStatus IN {0}", statusB)
            End If

            ' Closes the outer parenthesis opened by whichever list contributed first.
            If Not String.IsNullOrEmpty(result) Then result += ") "

            Return result
        End Function

        Private Function getWartungSql() As String
            Dim statusA As String = String.Empty
            Dim result As String = " AND (WartAuftraege.Status IN "

            ' Only AStatus is used for Wartung. BStatus has no effect on this filter.
            If AStatus.Count() = 0 Then
                Return String.Empty

            Else
                For Each i As Integer In AStatus
                    If String.IsNullOrEmpty(statusA) Then
                        ' Each value is wrapped in quotes, so Status is compared as text. For
                        ' example, {3,4} gives " AND (WartAuftraege.Status IN ( '3' , '4'))".
                        statusA = String.Format("( '{0}' ", i)
                    Else
                        statusA = String.Format("{0}, '{1}'", statusA, i)
                    End If
                Next
                Return result + statusA + "))"
            End If
        End Function

        Public Overrides Function ToString() As String
            Return Bezeichnungen
        End Function

#Region "Properties"
        Public Property Bezeichnungen() As String
            Get
                Return _bezeichnungen
            End Get
            Friend Set(ByVal value As String)
                _bezeichnungen = value
            End Set
        End Property
        Public Property AStatus() As List(Of Integer)
            Get
                Return _astatus
            End Get
            Set(ByVal value As List(Of Integer))
                _astatus = value
            End Set
        End Property
        Public Property BStatus() As List(Of Integer)
            Get
                Return _bstatus
            End Get
            Set(ByVal value As List(Of Integer))
                _bstatus = value
            End Set
        End Property

#End Region
#Region "Private"
        Private _bezeichnungen As String
        Private _astatus As New List(Of Integer)
        Private _bstatus As New List(Of Integer)
        Private _art As AnzeigeArt

#End Region

    End Class
End Namespace
