' Keeps the entity's TCE-PR code in TCPR_EntidadeExterna, keyed by the entity's ID. Init builds
' the frame, label and text box on the host form at run time and must run first, since Ler, Gravar
' and LimparForm use the text box it creates. Ler clears and refills the box. Gravar updates,
' inserts or deletes the row.
Imports VBLibrary
Imports SULibrary
Imports SUControls

''' <summary>
''' The external entity's TCE-PR (SIAP) data: the entity's code at the court, kept in
''' TCPR_EntidadeExterna (one row per entity, ID_ENTIDADEEXTERNA; 125's clsTriggerTCEPR_Versao creates
''' it). As the other TCE-PR triggers (110's clsTriggerTCEPRVinculoEmpresa), a frame "Informações para
''' o TCE" below the entity's tabs, the form grown by its height; a blank code removes the row. The
''' host passes the entity's ID in the parameters' field "ID".
''' </summary>
Friend Class clsTriggerTCEPREntidadeExterna
    Inherits TriggerTCE
    Implements ITriggerTCE

    ''' <summary>
    ''' The frame's height; HeightCamposTCE returns the same value, and Init grows the form by it
    ''' plus 100.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 800

    Private WithEvents fraInfoTCE As VB6Frame
    Private WithEvents lblCdEntidadeTCE As VB6Label
    Private WithEvents txtCdEntidadeTCE As VB6TextBox

    Public Shadows Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        ' Read late-bound as Object: the host form must have a control named SSTabEntidade, whose
        ' Top and Height place the frame 85 below it.
        Dim objTabs As Object = parForm.Controls6("SSTabEntidade")

        fraInfoTCE = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCE", Nothing)
        With fraInfoTCE
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"
            .Top = objTabs.Top + objTabs.Height + 85
            .Left = 100
            ' 450 narrower than the form, starting at 100.
            .Width = parForm.Width - 450
            .Height = HEIGHT_CAMPOS_TCE
        End With
        ' The form is recentred with its new height.
        parForm.Height += fraInfoTCE.Height + 100
        supCentralizaForm(parForm)

        ' Created inside the frame (third argument), so its Top of 390 is measured within the
        ' frame, not the form.
        lblCdEntidadeTCE = parForm.Controls6.Add("VB.Label", "lblCdEntidadeTCE", fraInfoTCE)
        With lblCdEntidadeTCE
            .Caption = "Código da Entidade no TCE:"
            .Top = 390
            .Left = 50
            .Width = 2100
            .Visible = True
        End With

        txtCdEntidadeTCE = parForm.Controls6.Add("VB.TextBox", "txtCdEntidadeTCE", fraInfoTCE)
        With txtCdEntidadeTCE
            .Top = 360
            .Left = 2200
            .Width = 1500
            ' Ten digits reach 9999999999, above Integer's range; Gravar's CLng holds it.
            .MaxLength = 10
            .Enabled = True
            .Visible = True
        End With
    End Sub

    Public Shadows Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>Only digits are typed into the code.</summary>
    Private Sub txtCdEntidadeTCE_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCdEntidadeTCE.KeyPress
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) Then e.Handled = True
    End Sub

    Public Shadows Sub Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim rs As DAORecordset = Nothing
        ' When the query fails the box is not cleared and keeps its previous text.
        If Not supConsultaSQLParametros("SELECT cdEntidade FROM TCPR_EntidadeExterna WHERE ID_ENTIDADEEXTERNA = ?", glbDatabaseEmpresaODBC, rs,
                                        parParametros.FieldByName("ID").AsInteger) Then Exit Sub
        LimparForm()
        If Not rs.EOF Then txtCdEntidadeTCE.Text = rs("cdEntidade").Value & ""
        rs.Close()
    End Sub

    Public Shadows Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ' Val of a blank, "0" or "000" is 0, so each removes the row instead of saving a zero
        ' code.
        If Val(txtCdEntidadeTCE.Text) <= 0 Then Return Excluir(parParametros)
        Dim id As Integer = parParametros.FieldByName("ID").AsInteger
        ' The ID is joined into the text here, while the writes below take it as a parameter; an
        ' existing row is updated, otherwise one is inserted.
        If supExisteSQL("SELECT ID FROM TCPR_EntidadeExterna WHERE ID_ENTIDADEEXTERNA = " & id, 0, glbDatabaseEmpresaODBC) Then
            Return supExecutaSQLParametros("UPDATE TCPR_EntidadeExterna SET cdEntidade = ? WHERE ID_ENTIDADEEXTERNA = ?", glbDatabaseEmpresaODBC,
                                           CLng(Val(txtCdEntidadeTCE.Text)), id)
        End If
        Return supExecutaSQLParametros("INSERT INTO TCPR_EntidadeExterna (ID_ENTIDADEEXTERNA, cdEntidade) VALUES (?, ?)", glbDatabaseEmpresaODBC,
                                       id, CLng(Val(txtCdEntidadeTCE.Text)))
    End Function

    Public Shadows Function Excluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Return supExecutaSQLParametros("DELETE FROM TCPR_EntidadeExterna WHERE ID_ENTIDADEEXTERNA = ?", glbDatabaseEmpresaODBC,
                                       parParametros.FieldByName("ID").AsInteger)
    End Function

    Public Shadows Sub LimparForm() Implements ITriggerTCE.LimparForm
        txtCdEntidadeTCE.Text = ""
    End Sub

End Class
