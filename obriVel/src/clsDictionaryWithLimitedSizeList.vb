Option Strict On
Option Explicit On

''' <summary>
''' Remembers, per key, the ids already handled. Each key keeps at most MaxEintraegeProKey ids;
''' when a new id would pass that size, the oldest one is forgotten.
''' </summary>
Public Class clsDictionaryWithLimitedSizeList
    Private Const MaxEintraegeProKey As Integer = 1000
    Private myDictionary As New Dictionary(Of String, List(Of Integer))

    ''' <summary>
    ''' True when the id is already remembered for the key. Otherwise it is remembered now and
    ''' False is returned.
    ''' </summary>
    Public Function ContainsKeyAndIfNotThenAdd(ByVal Key As String, ByVal ID As Integer) As Boolean
        Dim myList As List(Of Integer) = Nothing
        If Not myDictionary.TryGetValue(Key, myList) Then
            myList = New List(Of Integer)
            myDictionary.Add(Key, myList)
        End If
        If myList.Contains(ID) Then Return True
        If myList.Count >= MaxEintraegeProKey Then myList.RemoveAt(0)
        myList.Add(ID)
        Return False
    End Function
End Class
