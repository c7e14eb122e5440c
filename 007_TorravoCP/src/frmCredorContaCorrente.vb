' Shows the details of one accounting entry on a modal form and lets the user pick a creditor of
' supplier type 1 for it. The caller hands the entry over with setDadosLancamento and then calls
' MostraTelaCredor, which opens the form modally. Form_Load fills the labels from that container
' through the modConsultas lookups. The search button fills the code box. Leaving the code box
' checks the creditor against the entry's management unit and writes cdFornecedorCC12 back into
' the container. Grava stores the chosen code for MostraTelaCredor to return once the form
' unloads.
Imports SULibrary
Imports SUControls

Partial Public Class frmCredorContaCorrente

    ''' <summary>
    ''' Result handed back by MostraTelaCredor; it is reset to 0 there and set only by Grava, so
    ''' closing the form any other way leaves it at 0.
    ''' </summary>
    Dim glfCredorSelecionado As Integer
    ''' <summary>
    ''' Entry data read by Form_Load and mskCdCredor_Leave, which also writes cdFornecedorCC12 into
    ''' it; it must be assigned before the form loads.
    ''' </summary>
    Dim glfDadosLancamento As New clsContainer

    Public WriteOnly Property setDadosLancamento() As clsContainer
        Set(ByVal Value As clsContainer)
            glfDadosLancamento = Value
        End Set
    End Property

    Private Sub Form_Load() Handles MyBase.Load

        supAtribuiPermissaoBotoes(Me)

        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        AtualizaDadosLancamentos(glfDadosLancamento)

    End Sub

    ''' <summary>
    ''' Each block first hides its labels and shows them only when the entry's code is above 0, so a
    ''' zero code leaves that section hidden.
    ''' </summary>
    Private Sub AtualizaDadosLancamentos(ByVal parDadosLancamento As clsContainer)
        'AtualizaDadosLancamentos:
        'Atualiza a informações da Aba de Documento e descrição

        Dim frsTemporario As New clsContainer
        Dim frsConjuntoLanc As New clsContainer

        ' Unidade Gestora
        frsTemporario = modConsultas.fugRetornaUnidadeGestora(parDadosLancamento.FieldByName("cdUnidadeGestora").AsInteger)
        lblUnidadeGestora.Caption = frsTemporario.FieldByName("UGFormatada").AsString & " - " & _
                                    frsTemporario.FieldByName("dsUnidadeGestora").AsString

        ' CLP
        frsConjuntoLanc = modConsultas.fugRetornaConjuntoLancamentoPadronizado(parDadosLancamento.FieldByName("idConjuntoLancamento").AsInteger, CDate("31/12/" + CStr(glbExercicio)))
        mskCLP.Text = frsConjuntoLanc.FieldByName("idConjuntoLancamento").AsInteger
        mskCLP.Description = frsConjuntoLanc.FieldByName("dsConjuntoLancamento").AsString

        ' Data do Movimento
        lblDataMovimento(1).Caption = VBLibrary.VB6Methods.Format6(parDadosLancamento.FieldByName("dtMovimento").AsDate, "dd/mm/yyyy", 0, 0)

        ' documento
        lblDocumento.Visible = False
        lblNumeroDocumento.Visible = False

        ' The document shows as year and commitment number joined by a slash, and only when the
        ' issue year is above 0.
        If parDadosLancamento.FieldByName("dtAnoEmissao").AsInteger > 0 Then
            lblDocumento.Visible = True
            lblNumeroDocumento.Visible = True
            lblNumeroDocumento.Caption = CStr(parDadosLancamento.FieldByName("dtAnoEmissao").AsInteger) & "/" & _
                                         parDadosLancamento.FieldByName("nrEmpenho").AsString
        End If

        ' Sub-Empenho
        lblSubEmp.Visible = parDadosLancamento.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0
        lblSubEmpenho.Visible = parDadosLancamento.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0
        lblSubEmpenho.Caption = parDadosLancamento.FieldByName("nrSequenciaSubEmpenho").AsInteger

        ' Despesa/Receita
        lblDespesa(0).Visible = False
        lblDespesa(1).Visible = False
        lblDespesa(2).Visible = False
        lblDespesa(3).Visible = False

        ' Expense takes priority: when both cdDespesa and cdReceita are above 0, only the expense
        ' is shown, and lblDespesa(2) and (3) are used only for the expense's work programme.
        If parDadosLancamento.FieldByName("cdDespesa").AsInteger > 0 Or parDadosLancamento.FieldByName("cdReceita").AsInteger > 0 Then
            lblDespesa(0).Visible = True
            lblDespesa(1).Visible = True

            If parDadosLancamento.FieldByName("cdDespesa").AsInteger > 0 Then
                lblDespesa(0).Caption = "Despesa:"

                lblDespesa(2).Visible = True
                lblDespesa(3).Visible = True

                frsTemporario = modConsultas.fugRetornaDespesa(parDadosLancamento.FieldByName("cdDespesa").AsInteger,
                                                               parDadosLancamento.FieldByName("cdDespesasecundaria").AsInteger,
                                                               parDadosLancamento.FieldByName("cdUnidadeGestora").AsInteger,
                                                               False)
                lblDespesa(1).Caption = frsTemporario.FieldByName("cdDespesa").AsString & " - " & _
                                        frsTemporario.FieldByName("dsNaturezaDespesa").AsString
                lblDespesa(3).Caption = frsTemporario.FieldByName("cdProgramaTrabalho").AsString
                frsTemporario = Nothing

            Else
                lblDespesa(0).Caption = "Receita:"

                frsTemporario = modConsultas.fugRetornaReceita(parDadosLancamento.FieldByName("cdReceita").AsInteger)
                lblDespesa(1).Caption = frsTemporario.FieldByName("cdReceita").AsString & " - " & _
                                        frsTemporario.FieldByName("dsNaturezaReceita").AsString
                frsTemporario = Nothing

            End If
        End If

        ' Credor
        lblCredor(0).Visible = False
        lblCredor(1).Visible = False
        lblCredor(2).Visible = False

        If parDadosLancamento.FieldByName("cdFornecedor").AsInteger > 0 Then
            lblCredor(0).Visible = True
            lblCredor(1).Visible = True
            lblCredor(2).Visible = True

            frsTemporario = modConsultas.fugRetornaCredor(parDadosLancamento.FieldByName("cdFornecedor").AsInteger)
            lblCredor(1).Caption = frsTemporario.FieldByName("cdFornecedor").AsInteger
            lblCredor(2).Caption = frsTemporario.FieldByName("nmFornecedor").AsString
            frsTemporario = Nothing
        End If

        ' Fonte de Recurso
        lblFonteRecurso(0).Visible = False
        lblFonteRecurso(1).Visible = False

        If parDadosLancamento.FieldByName("cdFonteRecurso").AsInteger > 0 Then
            lblFonteRecurso(0).Visible = True
            lblFonteRecurso(1).Visible = True

            frsTemporario = modConsultas.fugRetornaFonteRecurso(parDadosLancamento.FieldByName("cdFonteRecurso").AsInteger)
            lblFonteRecurso(1).Caption = frsTemporario.FieldByName("cdFonteRecurso").AsString & " - " & _
                                         frsTemporario.FieldByName("dsFonteRecurso").AsString
            frsTemporario = Nothing

        End If

        ' Categoria de empenho
        lblCategoriaEmpenho(0).Visible = False
        lblCategoriaEmpenho(1).Visible = False

        If parDadosLancamento.FieldByName("cdCategoriaEmpenho").AsInteger > 0 Then
            lblCategoriaEmpenho(0).Visible = True
            lblCategoriaEmpenho(1).Visible = True

            frsTemporario = modConsultas.fugRetornaCategoriaEmpenho(parDadosLancamento.FieldByName("cdCategoriaEmpenho").AsInteger, False)
            lblCategoriaEmpenho(1).Caption = frsTemporario.FieldByName("Descricao").AsString
            frsTemporario = Nothing
        End If

        ' Codigo de Aplicação
        lblCodigoAplicacao(0).Visible = False
        lblCodigoAplicacao(1).Visible = False

        ' The application code section appears only for the two application modes tested here; in
        ' the sub-revenue mode its caption is changed to the source detail label.
        If glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.AplicacaoNormal Or glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.AplicacaoESubReceita Then

            lblCodigoAplicacao(0).Visible = True
            lblCodigoAplicacao(1).Visible = True

            If glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.AplicacaoESubReceita Then
                lblCodigoAplicacao(0).Caption = "Detalhamento Fonte:"
            End If

            frsTemporario = modConsultas.fugRetornaCodigoAplicacao(parDadosLancamento.FieldByName("cdAplicacao").AsInteger, True)
            lblCodigoAplicacao(1).Caption = funEditaCodigoAplicacao(frsTemporario.FieldByName("cdAplicacao").AsInteger) & " - " & _
                                            frsTemporario.FieldByName("nmAplicacao").AsString

            frsTemporario = Nothing

        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Disables Grava whenever the form unloads, whether or not it was saved.
        sbbButtonBar.ButtonEnabled("Grava") = False

        VBLibrary.VB6Methods.Unload6(Me)

    End Sub

    Private Sub mskCdCredor_ButtonClick() Handles mskCdCredor.ButtonClick

        ' Picks the connection for the lookup: when glbPlataforma is not 1, the ODBC connect
        ' string is used with no database name; otherwise the database name is taken from
        ' glbNomeDataBaseCP.
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseCP
        End If
        glbTituloConsulta = "Credor"
        glbNomeTabela = "Fornecedor"
        glbCampo = "cdFornecedor @nmFornecedor Tipo Numero "
        ' Two return fields, code then name, which the two supRetiraRetorno calls below read in
        ' that order.
        glbRetorno = "cdFornecedor nmFornecedor"
        glbSQL = "Select cdUnidadeGestora, upper(nmFornecedor) as nmFornecedor, cdFornecedor, "
        ' Turns IdTipoFornecedor into a short document label; any value above 13 becomes 'Insc.G.'
        ' and unlisted values become 'Outros'.
        glbSQL = glbSQL & "IIF(IdTipoFornecedor = 1,'CPF',IIF(IdTipoFornecedor = 2,'CNPJ',IIF(IdTipoFornecedor = 3,'CTPS',IIF(IdTipoFornecedor = 4,'RG',IIF(IdTipoFornecedor = 6, 'Id.Int',IIF(IdTipoFornecedor = 7,'PF.Est', IIF(idTipoFornecedor > 13, 'Insc.G.','Outros'))))))) AS Tipo, "
        glbSQL = glbSQL & "CAST(CASE WHEN IdTipoFornecedor = 1 THEN "
        ' For type 1 the number is padded to 11 digits with zeros and cut 3.3.3-2; for example
        ' 1234 becomes 000.000.012-34.
        glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'),1,3) + '.' + "
        glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 4,3) + '.' + "
        glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 7,3) + '-' + "
        glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 10,2) "
        glbSQL = glbSQL & "ELSE CASE WHEN IdTipoFornecedor = 2 THEN "
        ' For type 2 it is padded to 14 digits and cut 2.3.3/4-2; for example 1234 becomes
        ' 00.000.000/0012-34.
        glbSQL = glbSQL & "SUBSTRING(REPLACE(str(nrCGCCPF,14,0),' ', '0'),1,2) + '.' + "
        glbSQL = glbSQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 3,3) + '.' + "
        glbSQL = glbSQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 6,3) + '/' + "
        glbSQL = glbSQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 9,4) + '-' + "
        glbSQL = glbSQL & "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 13,2)"
        glbSQL = glbSQL & "ELSE CASE WHEN IdTipoFornecedor = 3 THEN nrInscricaoEstadual "
        glbSQL = glbSQL & "ELSE CASE WHEN IdTipoFornecedor = 4 THEN nrInscricaoEstadual "
        glbSQL = glbSQL & "ELSE CASE WHEN IdTipoFornecedor > 13 THEN nrInscricaoEstadual "
        ' Other types show a single space when the number is 0, otherwise the bare digits with the
        ' padding spaces removed.
        glbSQL = glbSQL & "ELSE CASE WHEN nrCGCCPF = 0 THEN ' ' "
        glbSQL = glbSQL & "ELSE REPLACE ( str ( nrCGCCPF , 14 , 0 ) , ' ' , '' ) "
        glbSQL = glbSQL & "END END END END END END AS Varchar(50)) As Numero "
        glbSQL = glbSQL & " FROM QueryFornecedor "
        ' The list is limited to type 1, the same filter mskCdCredor_Leave applies.
        glbWhere = "IdTipoFornecedor = 1"
        If glbWhere <> "" Then
            glbSQL = glbSQL & " WHERE " & glbWhere & " "
        End If
        glbSQL = glbSQL & " ORDER BY NmFornecedor"

        glbNomeColunas = "[Código] [Nome] [Docto.] [Número]"
        glbTamanhoColunas = "7 55 7 20"
        supConsultaTabela2("SOMENTEPADRAO", glbSQL, 0, Nothing)

        ' When a row was picked, its code and name fill the box. The selection is cleared, and TAB
        ' moves focus on, so mskCdCredor_Leave validates the choice.
        If glbItemSelect <> "" Then
            mskCdCredor.Text = supRetiraRetorno()
            mskCdCredor.Description = supRetiraRetorno()
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

        ' Afterwards glbNomeDatabase is set to an MDB file under glbCaminhoDiretorio chosen by
        ' SISTEMA_ENTRADA; for any other value it keeps what was set above.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
        End If

    End Sub

    Private Sub mskCdCredor_Leave() Handles mskCdCredor.Leave

        Dim frsCredor As VBLibrary.DAORecordset

        ' Only a code above 0 is checked; an empty or zero box leaves cdFornecedorCC12 as it was.
        If Val(mskCdCredor.Text) > 0 Then
            glbSQL = "SELECT nmFornecedor"
            glbSQL = glbSQL & " FROM QUERYFORNECEDOR"
            ' With glbTipoInstituicao 1 the creditor's unit must match the entry's unit when
            ' idFormaContabilizacao is 2, and glbCdUgCriacao otherwise; in all other cases it must
            ' match the entry's unit.
            If glbTipoInstituicao = 1 Then '  RPPS SIMULTANEOS
                glbSQL = glbSQL & " , UnidadeGestora"
                glbSQL = glbSQL & " WHERE cdFornecedor = " & Val(mskCdCredor.Text)
                glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
                glbSQL = glbSQL & " CASE WHEN UnidadeGestora.idFormaContabilizacao = 2 THEN " & Val(glfDadosLancamento.FieldByName("cdUnidadeGestora").AsInteger) & " ELSE " & Val(glbCdUgCriacao) & " END"
            Else
                glbSQL = glbSQL & " WHERE cdFornecedor = " & Val(mskCdCredor.Text)
                glbSQL = glbSQL & "   AND cdUnidadeGestora = " & Val(glfDadosLancamento.FieldByName("cdUnidadeGestora").AsInteger)
            End If
            glbSQL = glbSQL & " AND IdTipoFornecedor = 1"
            ' If the recordset cannot be created, nothing is changed and focus moves on.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SNAPSHOT, glbPlataforma, frsCredor) = True Then
                ' No row means the code is not a type 1 creditor of that unit. The stored creditor
                ' is reset to 0, a message is shown and focus is sent back to the box.
                If frsCredor.EOF Then
                    glfDadosLancamento.FieldByName("cdFornecedorCC12").AsInteger = 0
                    supSMsgBox("O Credor selecionado não é Pessoa Física!", 64)
                    supVoltaCampo(mskCdCredor)
                    frsCredor.Close()
                    Exit Sub
                Else
                    mskCdCredor.Description = frsCredor("nmFornecedor").Value
                    glfDadosLancamento.FieldByName("cdFornecedorCC12").AsInteger = Val(mskCdCredor.Text)
                    frsCredor.Close()
                End If
            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' Stores the typed code; MostraTelaCredor reports success only if this is above 0.
        glfCredorSelecionado = VBLibrary.VB6VariantMethods.Val6(mskCdCredor.Text)

        sbbButtonBar.ButtonEnabled("Grava") = False

        VBLibrary.VB6Methods.Unload6(Me)

    End Sub

    ''' <summary>
    ''' Opens the form for one current account and returns True with the chosen creditor code in
    ''' parCredorSelecionado, or False with 0 when nothing was saved.
    ''' </summary>
    Public Function MostraTelaCredor(ByVal parcdContaCorrenteTCE As Integer, ByRef parCredorSelecionado As Integer) As Boolean

        glfCredorSelecionado = 0

        Me.Caption = "Credor do Conta Corrente " & parcdContaCorrenteTCE

        ' Mode 1 shows the form modally, so the next line runs only after the form has unloaded
        ' and Grava has had its chance to set glfCredorSelecionado.
        Me.Show(1, Nothing)

        parCredorSelecionado = glfCredorSelecionado

        Return parCredorSelecionado > 0

    End Function

End Class
