' User control with a combo of Lohnart entries (code plus Bezeichnung) loaded from clsLohnartSrv,
' filtered by whether unproductive and inactive entries are shown. Each Init overload builds the
' clsFenlaVioInit, creates a new server and fills the combo through laden. Init must therefore run
' before the selection properties are read. The selected code is recovered by parsing the combo
' text that clsLohnart.ToString produces and looking it up again in the server. The
' IC1EmbeddedEditor members let a C1FlexGrid cell use the control as its editor, passing integer
' codes in and out.
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports ALVEDOR.Common.fenlaVioBasis
Imports ALVEDOR.Common.fenlaVioBasis.clsFenlaVioInit
Imports C1.Win.C1FlexGrid
Imports ALVEDOR.Common.Controls.fenlaVioControls.Servers

Public Class fenlaVioLohnArt
    Implements IBnInit
    Implements IC1EmbeddedEditor

    Private myInit As clsFenlaVioInit
    Private myAnzeigeInaktive As Boolean = False
    ''' <summary>
    ''' Both flags are passed to the server in laden and in find; a setter change reaches find at
    ''' once but reaches the combo list only at the next Init.
    ''' </summary>
    Private myAnzeigeUnproduktive As Boolean = True
    Private myLohnArtSrv As clsLohnartSrv

#Region "IBnInit"

    Public Function Init(ByVal oInit As clsFenlaVioInit) As Boolean Implements IBnInit.Init
        myInit = oInit

        myLohnArtSrv = New clsLohnartSrv

        laden()
        Return True
    End Function

    Public Function Init(ByVal oInit As clsFenlaVioInit, ByRef sParam As String) As Boolean Implements IBnInit.Init
        myInit = New clsFenlaVioInit(oInit, sParam)

        myLohnArtSrv = New clsLohnartSrv

        laden()
        Return True
    End Function

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean Implements IBnInit.Init
        myInit = New clsFenlaVioInit(sAppPath, sLoginInfo, bEigeneGrundDaten)

        myLohnArtSrv = New clsLohnartSrv

        laden()
        Return True
    End Function

    Public Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean Implements IBnInit.Init
        myInit = New clsFenlaVioInit(sAppPath, sLoginInfo, bEigeneGrundDaten, sParam)

        myLohnArtSrv = New clsLohnartSrv

        laden()
        Return True
    End Function
#End Region

    <System.ComponentModel.Description("Aktiviert die Anzeige von inaktiven Stunden.")>
    <System.ComponentModel.Category("bnAnzeige")>
    <System.ComponentModel.DefaultValue(False)>
    Public Property bnAnzeigeInaktive() As Boolean
        Get
            Return myAnzeigeInaktive
        End Get
        Set(bValue As Boolean)
            myAnzeigeInaktive = bValue
        End Set
    End Property

    <System.ComponentModel.Description("Aktiviert die Anzeige von unproduktiven Stunden.")>
    <System.ComponentModel.Category("bnAnzeige")>
    <System.ComponentModel.DefaultValue(True)>
    Public Property bnAnzeigeUnproduktive() As Boolean
        Get
            Return myAnzeigeUnproduktive
        End Get
        Set(bValue As Boolean)
            myAnzeigeUnproduktive = bValue
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property bnSelektierteLohnart() As Integer
        Get
            If String.IsNullOrEmpty(Me.cmbLohnArt.Text) = False Then
                ' The text looks like "(12) Text": Split at ")" gives "(12", Trim("(") gives "12",
                ' which converts to 12, and find returns the entry whose Lohnart is read; empty
                ' text gives -1.
                Return myLohnArtSrv.find(CType(Me.cmbLohnArt.Text.Split(")")(0).Trim("("), Integer), myAnzeigeUnproduktive, myAnzeigeInaktive).Lohnart
            Else
                Return -1
            End If
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property bnSelektierteLohnartBezeichnung() As String
        Get
            If String.IsNullOrEmpty(Me.cmbLohnArt.Text) = True Then
                Return String.Empty
            Else
                ' Uses the same parsing as bnSelektierteLohnart but returns the entry's
                ' Bezeichnung instead of its code.
                Return myLohnArtSrv.find(CType(Me.cmbLohnArt.Text.Split(")")(0).Trim("("), Integer), myAnzeigeUnproduktive, myAnzeigeInaktive).Bezeichnung
            End If
        End Get
    End Property

    Private Function laden() As Boolean
        ' Clearing first keeps repeated Init calls from duplicating entries.
        cmbLohnArt.Items.Clear()

        'LohnArt-Daten aufbereiten für Combo
        cmbLohnArt.Items.AddRange(myLohnArtSrv.ToArrayList(myAnzeigeUnproduktive, myAnzeigeInaktive))
    End Function

#Region "IC1EmbeddedEditor"

    Public Function C1EditorFormat(ByVal value As Object, ByVal mask As String) As String Implements C1.Win.C1FlexGrid.IC1EmbeddedEditor.C1EditorFormat
        Return Convert.ToString(value)
    End Function

    Public Function C1EditorGetStyle() As System.Drawing.Design.UITypeEditorEditStyle Implements C1.Win.C1FlexGrid.IC1EmbeddedEditor.C1EditorGetStyle
        Return UITypeEditorEditStyle.None
    End Function

    Public Function C1EditorGetValue() As Object Implements C1.Win.C1FlexGrid.IC1EmbeddedEditor.C1EditorGetValue
        ' The grid receives the integer code, or -1 when nothing is selected.
        Return bnSelektierteLohnart()
    End Function

    Public Sub C1EditorInitialize(ByVal value As Object, ByVal editorAttributes As System.Collections.IDictionary) Implements C1.Win.C1FlexGrid.IC1EmbeddedEditor.C1EditorInitialize

        ' An empty or non-integer cell value leaves the current combo selection unchanged.
        If value Is Nothing OrElse Not TypeOf (value) Is Integer Then
            Exit Sub
        End If

        ' Selects the server's entry for the code, using the current display flags.
        Me.cmbLohnArt.SelectedItem = myLohnArtSrv.find(value, myAnzeigeUnproduktive, myAnzeigeInaktive)

    End Sub

    Public Function C1EditorKeyDownFinishEdit(ByVal e As System.Windows.Forms.KeyEventArgs) As Boolean Implements C1.Win.C1FlexGrid.IC1EmbeddedEditor.C1EditorKeyDownFinishEdit
        ' Returns True for every key.
        Return True
    End Function

    Public Sub C1EditorUpdateBounds(ByVal rc As System.Drawing.Rectangle) Implements C1.Win.C1FlexGrid.IC1EmbeddedEditor.C1EditorUpdateBounds
        ' Only the position and width follow the cell; the control keeps its own height.
        Me.Location = New Point(rc.X, rc.Y)
        Me.Width = rc.Width
    End Sub

    Function C1EditorValueIsValid() As Boolean Implements IC1EmbeddedEditor.C1EditorValueIsValid
        Return True
    End Function

#End Region

End Class

Class clsLohnart
    Implements IComparable

    Friend Lohnart As Integer
    Friend Bezeichnung As String
    Friend Unproduktiv As Boolean
    Friend Inaktiv As Boolean

    Public Overrides Function ToString() As String
        ' bnSelektierteLohnart parses this "(code) text" format back, so changing it breaks that
        ' parsing.
        Return String.Format("({0}) {1}", Lohnart, Bezeichnung)
    End Function

    Friend Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        ' Exact type check, so subclasses of clsLohnart are rejected as well.
        If obj.GetType IsNot GetType(clsLohnart) Then
            Throw New ArgumentException(String.Format(My.Resources.Ausnahmentexte.UngültigerDatentyp, GetType(clsLohnart).FullName))
        Else
            ' Orders by the numeric Lohnart code only, for example 5 before 12, ignoring
            ' Bezeichnung.
            Return Me.Lohnart.CompareTo(DirectCast(obj, clsLohnart).Lohnart)
        End If
    End Function
End Class
