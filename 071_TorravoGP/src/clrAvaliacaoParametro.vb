' Controller for a form that keeps two document references (type code, number and sequence each)
' in the AV_Parametro table, which the save and delete actions leave with a single row. Each
' masked field is filled only through its lookup button. The lookup stores the chosen codes in
' private fields and tabs away, and the field's Leave handler checks those codes with
' modAvaliacao.LeituraDocumento and shows the text it returns. Grava and Exclui become available
' only when both fields hold text. Both actions replace the table's contents inside a transaction.
' Leitura loads the stored row at form load and again on Limpa.
Imports SULibrary
Imports VBLibrary

Public Class clrAvaliacaoParametro
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Codes for the first document, set by the lookup or by Leitura. Leave validates them and
    ''' Grava writes them to the ...1 columns.
    ''' </summary>
    Private glfCdTipoDocumentoReduzido1 As Short
    Private glfNrDocumento1 As Short
    Private glfSeqDocumento1 As Short

    ''' <summary>
    ''' Same three codes for the second document, stored in the ...2 columns.
    ''' </summary>
    Private glfCdTipoDocumentoReduzido2 As Short
    Private glfNrDocumento2 As Short
    Private glfSeqDocumento2 As Short

    Public WithEvents mskAviso1 As SUControls.ISUMask
    Public WithEvents mskAviso2 As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Sets the shared glb* lookup globals before calling supConsultaTabela. The query lists only
    ''' formats whose document type has inNatureza 'A', joining the type's reduced code to the
    ''' format's cdTipoDocumento.
    ''' </summary>
    Public Sub mskAviso1_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Tipo de Documento"
            glbNomeTabela = "Fd_FormataDocumento"
            glbCampo = "@[dsDocumento] @[cdTipoDocumento] @[nrDocumento] @[nrSequencia]"
            glbNomeColunas = "[Descrição] [Tipo de Documento] [Núm. Documento] [Núm. Sequência]"
            glbTamanhoColunas = "50 19 18 18"
            glbRetorno = "cdTipoDocumento nrDocumento nrSequencia"
            glbSQL = "SELECT dsDocumento, fd_formatadocumento.cdTipoDocumento, nrDocumento, nrSequencia
                    FROM FD_TipoDocumento, FD_FormataDocumento
                    WHERE FD_TipoDocumento.cdTipoDocumentoReduzido = FD_FormataDocumento.cdTipoDocumento
                        AND FD_TipoDocumento.inNatureza = 'A'
                    ORDER BY fd_formatadocumento.cdTipoDocumento"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The three supRetiraRetorno calls follow the column order named in glbRetorno:
                ' type, number, then sequence.
                Me.glfCdTipoDocumentoReduzido1 = supRetiraRetorno()
                Me.glfNrDocumento1 = supRetiraRetorno()
                Me.glfSeqDocumento1 = supRetiraRetorno()

                ' The field shows the sequence number until Leave replaces it with the text from
                ' LeituraDocumento.
                mskAviso1.Text = CStr(Me.glfSeqDocumento1)
                ' Resetting the selection keeps a later lookup from reusing this pick if the
                ' dialog is closed without choosing.
                glbItemSelect = VB6VariantMethods.Null6
                ' The Tab moves focus out of the field, so mskAviso1_Leave runs and validates the
                ' new codes.
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Setting KeyAscii to False (0) discards every typed character, so the only way to fill the
    ''' field is the lookup button.
    ''' </summary>
    Public Sub mskAviso1_KeyPress(ByRef KeyAscii As Short)
        Try
            KeyAscii = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty result from LeituraDocumento means the stored codes match no document. The field is
    ''' then cleared and focus goes back to it. The codes themselves stay in the private fields.
    ''' </summary>
    Public Sub mskAviso1_Leave()
        Try
            Dim strDocumento As String

            If supValidaCampo(mskAviso1) = False Then
                Exit Sub
            End If

            strDocumento = modAvaliacao.LeituraDocumento(Me.glfCdTipoDocumentoReduzido1, Me.glfNrDocumento1, Me.glfSeqDocumento1)
            If strDocumento = "" Then
                supSMsgBox(("Documento não cadastrado."), 48)
                mskAviso1.Text = ""
                supVoltaCampo(mskAviso1)
                Exit Sub
            Else
                mskAviso1.Text = strDocumento

                ' Both fields must be filled before saving or deleting is offered. Even then, each
                ' button's state comes from the permission checks, so it may stay disabled.
                If mskAviso1.Text <> "" And mskAviso2.Text <> "" Then
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup as the first field, but it fills the ...2 codes and does not write to
    ''' mskAviso2.Text. The text appears only when Leave succeeds.
    ''' </summary>
    Public Sub mskAviso2_ButtonClick()
        Try
            VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect

            glbTituloConsulta = "Tipo de Documento"
            glbNomeTabela = "Fd_FormataDocumento"
            glbCampo = "@[dsDocumento] @[cdTipoDocumento] @[nrDocumento] @[nrSequencia]"
            glbNomeColunas = "[Descrição] [Tipo de Documento] [Núm. Documento] [Núm. Sequência]"
            glbTamanhoColunas = "50 19 18 18"
            glbRetorno = "cdTipoDocumento nrDocumento nrSequencia"
            glbSQL = "SELECT dsDocumento, fd_formatadocumento.cdTipoDocumento, nrDocumento, nrSequencia
                    FROM FD_TipoDocumento, FD_FormataDocumento
                    WHERE FD_TipoDocumento.cdTipoDocumentoReduzido = FD_FormataDocumento.cdTipoDocumento
                        AND FD_TipoDocumento.inNatureza = 'A'
                    ORDER BY fd_formatadocumento.cdTipoDocumento"
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                Me.glfCdTipoDocumentoReduzido2 = supRetiraRetorno()
                Me.glfNrDocumento2 = supRetiraRetorno()
                Me.glfSeqDocumento2 = supRetiraRetorno()

                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskAviso2_KeyPress(ByRef KeyAscii As Short)
        Try
            KeyAscii = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors mskAviso1_Leave for the second document's codes.
    ''' </summary>
    Public Sub mskAviso2_Leave()
        Try
            Dim strDocumento As String

            If supValidaCampo(mskAviso2) = False Then
                Exit Sub
            End If

            strDocumento = modAvaliacao.LeituraDocumento(Me.glfCdTipoDocumentoReduzido2, Me.glfNrDocumento2, Me.glfSeqDocumento2)
            If strDocumento = "" Then
                supSMsgBox(("Documento não cadastrado."), 48)
                mskAviso2.Text = ""
                supVoltaCampo(mskAviso2)
                Exit Sub
            Else
                mskAviso2.Text = strDocumento

                If mskAviso1.Text <> "" And mskAviso2.Text <> "" Then
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                End If

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the parameters by replacing the table's contents with one row of zeros. It runs only
    ''' after the permission check, the user's confirmation and the menu authorization all pass.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try
            If supPermiteGravacao(Me.Form, False, True) = False Then
                Exit Sub
            End If
            If supConfirmaExclusao() = False Then
                Exit Sub
            End If

            ' The hourglass set here is reset in Finally, including on the early Exit Sub just
            ' below.
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Exit Sub
            End If

            ' The inner handler rolls back on any exception and rethrows it, so the outer Catch
            ' reports it through supTrataErro. A False result from supCreateRecordset rolls back
            ' and exits without clearing the form.
            Try

                supBeginTrans()

                ' Deleting every row before the insert leaves exactly one row after the commit.
                If Not supCreateRecordset("DELETE * FROM AV_Parametro ", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                If Not supCreateRecordset("INSERT INTO AV_Parametro (
                        cdTipoDocumentoReduzido1,
                        nrDocumento1,
                        nrSequencia1,
                        cdTipoDocumentoReduzido2,
                        nrDocumento2,
                        nrSequencia2)
                    VALUES (
                        0,
                        0,
                        0,
                        0,
                        0,
                        0)", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch e As Exception
                supRollback()
                Throw
            End Try

            ' Runs only after a successful commit.
            Call supLimpaForm(Me.Form)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current six codes as the table's only row, using the same delete-then-insert
    ''' transaction as the delete action.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Try
            If supPermiteGravacao(Me.Form, False, True) = False Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                Exit Sub
            End If

            Try

                supBeginTrans()

                If Not supCreateRecordset("DELETE * FROM AV_Parametro ", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' The Short fields are concatenated as numeric literals. For example, codes 3, 12
                ' and 1 give "VALUES ( 3, 12, 1, ...".
                If Not supCreateRecordset("INSERT INTO AV_Parametro (
                        cdTipoDocumentoReduzido1,
                        nrDocumento1,
                        nrSequencia1,
                        cdTipoDocumentoReduzido2,
                        nrDocumento2,
                        nrSequencia2)
                    VALUES (
                        " & Me.glfCdTipoDocumentoReduzido1 & ",
                        " & Me.glfNrDocumento1 & ",
                        " & Me.glfSeqDocumento1 & ",
                        " & Me.glfCdTipoDocumentoReduzido2 & ",
                        " & Me.glfNrDocumento2 & ",
                        " & Me.glfSeqDocumento2 & ")", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

            Catch e As Exception
                supRollback()
                Throw
            End Try

            ' After a successful save the form is cleared and both buttons are disabled until
            ' Leitura or the Leave handlers enable them again.
            supLimpaForm(Me.Form)
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Disables the buttons, then reloads from the table. This restores the stored parameters
    ''' rather than leaving the form empty.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Limpa_form()
            Call Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The pointer shows an hourglass while Leitura reads the table and is reset in Finally on
    ''' every exit path.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Call Leitura()

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Exit Sub
        Finally
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the first row of AV_Parametro. It has no Catch, so errors reach the caller's
    ''' handler, but Finally still closes the recordset whenever one was created.
    ''' </summary>
    Private Sub Leitura()
        Dim rtCota As DAORecordset = Nothing

        Try
            If Not supCreateRecordset("SELECT * FROM AV_Parametro", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rtCota) Then
                Exit Sub
            End If
            ' With no row, the codes are zeroed and both fields and their descriptions are
            ' emptied, so the buttons stay disabled.
            If rtCota.EOF Then
                glfCdTipoDocumentoReduzido1 = 0
                glfNrDocumento1 = 0
                Me.glfSeqDocumento1 = 0
                mskAviso1.Text = ""
                mskAviso1.Description = ""

                glfCdTipoDocumentoReduzido2 = 0
                glfNrDocumento2 = 0
                Me.glfSeqDocumento2 = 0
                mskAviso2.Text = ""
                mskAviso2.Description = ""
            Else
                ' A null column becomes 0. The value is then converted implicitly to Short, so a
                ' stored value outside the Short range raises an error.
                glfCdTipoDocumentoReduzido1 = IIf(IsNull(rtCota("cdTipoDocumentoReduzido1").Value), 0, rtCota("cdTipoDocumentoReduzido1").Value)
                glfNrDocumento1 = IIf(IsNull(rtCota("nrDocumento1").Value), 0, rtCota("nrDocumento1").Value)
                Me.glfSeqDocumento1 = IIf(IsNull(rtCota("nrSequencia1").Value), 0, rtCota("nrSequencia1").Value)
                mskAviso1.Text = modAvaliacao.LeituraDocumento(Me.glfCdTipoDocumentoReduzido1, Me.glfNrDocumento1,
                Me.glfSeqDocumento1)

                glfCdTipoDocumentoReduzido2 = IIf(IsNull(rtCota("cdTipoDocumentoReduzido2").Value), 0, rtCota("cdTipoDocumentoReduzido2").Value)
                glfNrDocumento2 = IIf(IsNull(rtCota("nrDocumento2").Value), 0, rtCota("nrDocumento2").Value)
                Me.glfSeqDocumento2 = IIf(IsNull(rtCota("nrSequencia2").Value), 0, rtCota("nrSequencia2").Value)
                mskAviso2.Text = modAvaliacao.LeituraDocumento(Me.glfCdTipoDocumentoReduzido2, Me.glfNrDocumento2,
                Me.glfSeqDocumento2)
            End If

            ' Same enabling rule as the Leave handlers. It applies only when LeituraDocumento
            ' returned text for both stored documents.
            If mskAviso1.Text <> "" And mskAviso2.Text <> "" Then
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            End If

        Finally
            If rtCota IsNot Nothing Then
                rtCota.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only disables the two buttons. The field contents are left as they are for Leitura to
    ''' overwrite.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The form passed in becomes Me.Form, which the permission checks and supLimpaForm use.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
