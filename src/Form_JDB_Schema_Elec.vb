''' <summary>
''' A dialog that stores four handle strings, written and read by the caller through paired
''' Ecriture/Lecture accessors, and records which of its controls changed through public Boolean
''' flags. Each control's change event sets its flag to True, and nothing in this class sets a flag
''' back to False, so a caller reads them after the dialog closes to learn what was touched. The
''' private bool_form_open field becomes True only on Load; the two symbol handlers check it, so
''' selection changes made while the caller fills the form beforehand are not counted. OK and Cancel
''' both commit pending grid edits, set DialogResult and close.
''' </summary>
Public Class Form_JDB_Schema_Elec


    ''' <summary>
    ''' Each handle string starts empty and is stored exactly as passed to its Ecriture setter, with
    ''' no checks.
    ''' </summary>
    Private Str_HANDlE_JDB_AMONT As String = ""
    Private Str_HANDlE_JDB_AVAL As String = ""

    Private Str_HANDlE_ELEMENT_SUR_JDB_AMONT As String = ""
    Private Str_HANDlE_ELEMENT_SUR_JDB_AVAL As String = ""
    ''' <summary>
    ''' Only the two symbol handlers test this gate; every other handler sets its flag even for
    ''' changes made before Load.
    ''' </summary>
    Private bool_form_open As Boolean = False
    Public Function Lecture_STR_Handle_jdb_AMONT() As String
        Return Me.Str_HANDlE_JDB_AMONT
    End Function
    Public Sub Ecriture_STR_Handle_JDB_AMONT(Str_Handle As String)
        Me.Str_HANDlE_JDB_AMONT = Str_Handle
    End Sub
    Public Function Lecture_STR_Handle_jdb_AVAL() As String
        Return Me.Str_HANDlE_JDB_AVAL
    End Function
    Public Sub Ecriture_STR_Handle_JDB_AVAL(Str_Handle As String)
        Me.Str_HANDlE_JDB_AVAL = Str_Handle
    End Sub
    Public Function Lecture_STR_Handle_ELEMENT_SUR_jdb_AMONT() As String
        Return Me.Str_HANDlE_ELEMENT_SUR_JDB_AMONT
    End Function
    ''' <summary>
    ''' The setters and getters for the element handles are interleaved, so match each pair by name,
    ''' not by position.
    ''' </summary>
    Public Sub Ecriture_STR_Handle_ELEMENT_SUR_JDB_AVAL(Str_Handle As String)
        Me.Str_HANDlE_ELEMENT_SUR_JDB_AVAL = Str_Handle
    End Sub
    Public Function Lecture_STR_Handle_ELEMENT_SUR_jdb_AVAL() As String
        Return Me.Str_HANDlE_ELEMENT_SUR_JDB_AVAL
    End Function
    Public Sub Ecriture_STR_Handle_ELEMENT_SUR_JDB_AMONT(Str_Handle As String)
        Me.Str_HANDlE_ELEMENT_SUR_JDB_AMONT = Str_Handle
    End Sub
    Public Bool_modification_ComboBox_JDB_Amont_Type As Boolean = False
    ''' <summary>
    ''' Changing the type also marks the element-after-protection choice as modified, so that flag
    ''' can be True even when its own combo was never touched.
    ''' </summary>
    Private Sub ComboBox_JDB_Amont_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_JDB_Amont_Type.SelectedIndexChanged
        Me.Bool_modification_ComboBox_JDB_Amont_Type = True
        Me.Bool_modification_ComboBox_JDB_Amont_Element_Apres_prot = True
    End Sub

    Public Bool_modification_ComboBox_JDB_Amont_Symbole As Boolean = False
    Private Sub ComboBox_JDB_Amont_Symbole_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_JDB_Amont_Symbole.SelectedIndexChanged
        If Me.bool_form_open Then
            Me.Bool_modification_ComboBox_JDB_Amont_Symbole = True
            ' Defaults the element only when it is still blank: a symbol of "Amont Arrivee" leaves
            ' a blank element blank, while any other symbol turns a blank element into "Aucun". An
            ' element that already has text is never overwritten.
            If Me.ComboBox_JDB_Amont_Element_Apres_prot.Text = "" Then
                If Me.ComboBox_JDB_Amont_Symbole.Text <> "Amont Arrivee" Then
                    Me.ComboBox_JDB_Amont_Element_Apres_prot.Text = "Aucun"
                End If
            End If
        End If
    End Sub

    Public Bool_modification_ComboBox_JDB_Amont_Element_Apres_prot As Boolean = False
    Private Sub ComboBox_JDB_Amont_Element_Apres_prot_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_JDB_Amont_Element_Apres_prot.SelectedIndexChanged
        Me.Bool_modification_ComboBox_JDB_Amont_Element_Apres_prot = True
    End Sub
    Public Bool_modification_JDB_Amont_Element_Apres_Prot As Boolean = False
    Private Sub TextBox_JDB_Amont_Element_Apres_Prot_TextChanged(sender As Object, e As EventArgs) Handles TextBox_JDB_Amont_Element_Apres_Prot.TextChanged
        Me.Bool_modification_JDB_Amont_Element_Apres_Prot = True
    End Sub
    Public Bool_modification_JDB_AMONT_Reperer_Arrivée_Folio As Boolean = False
    Private Sub TextBox_JDB_AMONT_Reperer_Arrivée_Folio_TextChanged(sender As Object, e As EventArgs) Handles TextBox_JDB_AMONT_Reperer_Arrivée_Folio.TextChanged
        Me.Bool_modification_JDB_AMONT_Reperer_Arrivée_Folio = True
    End Sub
    Public Bool_modification_Amont_Reperer_JDB As Boolean = False
    Private Sub TextBox_Amont_Reperer_JDB_TextChanged(sender As Object, e As EventArgs) Handles TextBox_Amont_Reperer_JDB.TextChanged
        Me.Bool_modification_Amont_Reperer_JDB = True
    End Sub
    Public Bool_modification_Amont_Repere_Depart_Folio As Boolean = False

    Private Sub TextBox_JDB_Amont_Repere_Depart_Folio_TextChanged(sender As Object, e As EventArgs) Handles TextBox_JDB_Amont_Repere_Depart_Folio.TextChanged
        Me.Bool_modification_Amont_Repere_Depart_Folio = True
    End Sub

    Public Bool_modification_JDB_AVAL_Type As Boolean = False
    ''' <summary>
    ''' As on the upstream side, a type change also sets the element-after-protection flag for the
    ''' downstream side.
    ''' </summary>
    Private Sub ComboBox_JDB_AVAL_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_JDB_AVAL_Type.SelectedIndexChanged
        Me.Bool_modification_JDB_AVAL_Type = True
        Me.Bool_modification_JDB_Aval_Element_Apres_Prot = True
    End Sub
    Public Bool_modification_JDB_Aval_Symbole_JDB As Boolean = False
    Private Sub ComboBox_JDB_Aval_Symbole_JDB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_JDB_Aval_Symbole_JDB.SelectedIndexChanged
        If Me.bool_form_open Then
            Me.Bool_modification_JDB_Aval_Symbole_JDB = True
            ' Same blank-only default for the downstream side: "Aval Remontee protection" keeps a
            ' blank element blank, and any other symbol fills a blank element with "Aucun".
            If Me.ComboBox_JDB_Aval_Element_Apres_Prot.Text = "" Then
                If Me.ComboBox_JDB_Aval_Symbole_JDB.Text <> "Aval Remontee protection" Then
                    Me.ComboBox_JDB_Aval_Element_Apres_Prot.Text = "Aucun"
                End If
            End If
        End If
    End Sub
    Public Bool_modification_JDB_Aval_Element_Apres_Prot As Boolean = False
    Private Sub ComboBox_JDB_Aval_Element_Apres_Prot_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_JDB_Aval_Element_Apres_Prot.SelectedIndexChanged
        Me.Bool_modification_JDB_Aval_Element_Apres_Prot = True
    End Sub
    Public Bool_modification_JDB_Aval_Repere_Apres_Prot As Boolean = False
    Private Sub TextBox_JDB_Aval_Repere_Apres_Prot_TextChanged(sender As Object, e As EventArgs) Handles TextBox_JDB_Aval_Repere_Apres_Prot.TextChanged
        Me.Bool_modification_JDB_Aval_Repere_Apres_Prot = True
    End Sub
    Public Bool_modification_JDB_Aval_Repere_Arrivée_Folio As Boolean = False
    Private Sub TextBox_JDB_Aval_Repere_Arrivée_Folio_TextChanged(sender As Object, e As EventArgs) Handles TextBox_JDB_Aval_Repere_Arrivée_Folio.TextChanged
        Me.Bool_modification_JDB_Aval_Repere_Arrivée_Folio = True
    End Sub
    Public Bool_modification_JDB_Aval_Nom_JDB As Boolean = False
    Private Sub TextBox_JDB_Aval_Nom_JDB_TextChanged(sender As Object, e As EventArgs) Handles TextBox_JDB_Aval_Nom_JDB.TextChanged
        Me.Bool_modification_JDB_Aval_Nom_JDB = True
    End Sub
    Public Bool_modification_JDB_Aval_Repere_Depart_Folio As Boolean = False

    Private Sub TextBox_JDB_Aval_Repere_Depart_Folio_TextChanged(sender As Object, e As EventArgs) Handles TextBox_JDB_Aval_Repere_Depart_Folio.TextChanged
        Me.Bool_modification_JDB_Aval_Repere_Depart_Folio = True
    End Sub


    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        ' EndEdit commits the cell still being edited, so its value is stored in the grid and
        ' CellValueChanged can set the grid flag before the form closes.
        Me.DataGridView_Protection.EndEdit()
        Me.DataGridView_Protection.Refresh()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        ' Pending edits are committed on Cancel too, so the grid flag may be True after a cancel;
        ' the caller must look at DialogResult to tell the two outcomes apart.
        Me.DataGridView_Protection.EndEdit()
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Bool_modification_DataGridView_Protection As Boolean = False
    ''' <summary>
    ''' A click on cell content counts as a modification even when no value ends up changing.
    ''' </summary>
    Private Sub DataGridView_Protection_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_Protection.CellContentClick
        Me.Bool_modification_DataGridView_Protection = True
    End Sub
    ''' <summary>
    ''' Catches value changes made by typing and by the EndEdit calls in the OK and Cancel handlers.
    ''' </summary>
    Private Sub DataGridView_Protection_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView_Protection.CellValueChanged
        Me.Bool_modification_DataGridView_Protection = True
    End Sub

    Private Sub Form_JDB_Schema_Elec_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' From here on, changes to either symbol combo set their flags and may fill in the "Aucun"
        ' default.
        Me.bool_form_open = True
    End Sub
End Class
