' Maintains the dependents of one person (the holder) for a form: the holder is picked through
' SelecaoFuncionario, the dependent person through SelecaoDependente, and rows of table Dependente
' are keyed by holder code plus a per-holder sequence CdDependente. Selecting a holder sets
' loccdPessoa, proposes the next sequence with sequencia and lists the holder's data. Navigation
' buttons, the code lookup or leaving the code field set mskCdDependente and loccdPessoaDep and
' then call Leitura, which fills the fields and sets LocInclui. Grava validates and runs
' GravaDependente inside a transaction, writing Dependente and flagging Pessoa.InDependente.
' Exclui checks for blocking records first, then deletes in a transaction. Nearly all steps share
' these fields and the glb* globals, so the order of calls matters.
Imports System.Math
Imports System.Runtime.InteropServices

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports Torravo.GP.clsDadosFuncionais

Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT

Imports SULibrary
Imports GP.Dominio

''' <summary>
''' Form controller built on SUControlador. The form's controls are exposed as WithEvents fields,
''' and the public Subs named control_Event are their handlers. The two selector objects raise
''' events that are bound with Handles clauses.
''' </summary>
Public Class clrDependentesPessoa

    Inherits SUControlador

    'Local
    Dim LoccdMatricula As String = ""

    ''' <summary>
    ''' Code of the holder whose dependents are edited; it is the CdPessoa key in every Dependente
    ''' query. It is set from SelecaoFuncionario.Codigo, and limpa_form sets it back to 0 when it
    ''' clears the holder.
    ''' </summary>
    Dim loccdPessoa As Double
    ''' <summary>
    ''' Pessoa code of the dependent person, stored as Dependente.CdPessoaDependente. Navigation,
    ''' the lookups and SelecaoDependente set it. Leitura uses it as an extra filter when it is
    ''' above 0, and sets it to 0 when the stored column is null.
    ''' </summary>
    Dim loccdPessoaDep As Double
    ''' <summary>
    ''' Both of these are only reset or set here: limpa_form zeroes locPessoaAtivo, and Leitura sets
    ''' locCdPessoaAtivo to -1 when a row is found and to 0 when none is.
    ''' </summary>
    Dim locPessoaAtivo As Double
    Dim locCdPessoaAtivo As Double
    ''' <summary>
    ''' Result flag of GravaDependente. It is False until both of that routine's statements succeed,
    ''' and sbbButtonBar_Grava rolls the transaction back when it stays False.
    ''' </summary>
    Dim locGravouDependente As Short
    Dim locAlterou As Short
    ''' <summary>
    ''' Save mode chosen by Leitura: -1 makes GravaDependente INSERT (no matching row was found), 0
    ''' makes it UPDATE. It starts at 0 until Leitura has run once.
    ''' </summary>
    Dim LocInclui As Short
    Dim locContador As Short
    Dim locRow As Short
    Dim locDescricaoLog As String = ""
    Dim locLen As Short
    Dim locEmiteFunc As Short

    ''' <summary>
    ''' Recordsets kept as fields. Leitura opens snpDep, MostraDadosPessoa and LeituraPessoa open
    ''' snpPessoa, and MostraDadosPessoaDep opens snpPessoaDep. Each open replaces whatever the
    ''' field held before.
    ''' </summary>
    Dim snpPessoa As DAORecordset
    Dim snpPessoaDep As DAORecordset
    Dim snpDep As DAORecordset
    Dim GlbSnpConsulta As DAORecordset

    Dim LocDtAdmissao As String = ""

    Const Foto As Short = 1
    Const FotoDep As Short = 2

    ''' <summary>
    ''' Used by SelecaoDependente_AposSelecaoCompleta for the duplicate check. MostraDadosPessoa and
    ''' MostraDadosPessoaDep declare a local snpWk that hides this field inside those routines.
    ''' </summary>
    Dim snpWk As DAORecordset

    ''' <summary>
    ''' Scratch values for the UF text shown next to the electoral title and the reservist card.
    ''' Both display routines overwrite them, and set them to "" when country or UF is missing.
    ''' </summary>
    Dim dsUfTituloEleitor As String = ""
    Dim dsUfCartReservista As String = ""


    ''' <summary>
    ''' True when the loaded Dependente row had a null CdPessoaDependente. GravaDependente then
    ''' writes loccdPessoaDep into that column and leaves it out of the WHERE. limpa_form and
    ''' Form_Load reset it.
    ''' </summary>
    Dim glfPessoaDependenteNula As Boolean

    ''' <summary>
    ''' Set to True by picTabs_Click when the dependent name is empty; while it is True, Leitura
    ''' does not move focus to the grau field.
    ''' </summary>
    Dim glfCdDependente As Boolean

    ''' <summary>
    ''' Both selectors are created in Form_Load and bound to txtNmFuncionario and txtNmDependente.
    ''' Their AposSelecaoCompleta events drive the loading of the holder and of the dependent
    ''' person.
    ''' </summary>
    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    Public WithEvents SelecaoDependente As clsSelecionarFuncionario

    Public WithEvents Label1_010 As SUControls.ISULabel

    Public WithEvents mskCdDependente As SUControls.ISUMask

    Public WithEvents cmdPrimeiroDependente As SUControls.ISUCommandButton

    Public WithEvents cmdDependenteAnterior As SUControls.ISUCommandButton

    Public WithEvents cmdProximoDependente As SUControls.ISUCommandButton

    Public WithEvents cmdUltimoDependente As SUControls.ISUCommandButton

    Public WithEvents txtNmDependente As SUControls.ISUMask

    Public WithEvents cboMotivoFinal As SUControls.ISUComboBox

    Public WithEvents cboMotivoInicio As SUControls.ISUComboBox

    Public WithEvents chkInEstuda As SUControls.ISUCheckBox

    Public WithEvents chkinTrabalha As SUControls.ISUCheckBox

    Public WithEvents chkInDoencaIncapacitante As SUControls.ISUCheckBox

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton

    Public WithEvents picTabs As SUControls.ISUSSTab

    Public WithEvents mskcdGrauDependencia As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents lblDsGrauDependencia As SUControls.ISULabel

    Public WithEvents mskdtInicio As SUControls.ISUMask

    Public WithEvents mskdtFinal As SUControls.ISUMask

    Public WithEvents txtNmFuncionario As SUControls.ISUMask

    Public WithEvents ImageVulto As SUControls.ISUImage

    Public WithEvents imgFuncionario As SUControls.ISUImage

    Public WithEvents imgDependente As SUControls.ISUImage

    Public WithEvents pnlPastas_001 As SUControls.ISUPictureBox

    Public WithEvents pnlPastas_002 As SUControls.ISUPictureBox

    Public WithEvents lstDadosPessoa As SUControls.ISUListBox

    Public WithEvents LabelPessoa_053 As SUControls.ISULabel

    Public WithEvents lstDadosDependente As SUControls.ISUListBox


    ''' <summary>
    ''' Hands the form to SUControlador, which supplies Form and the helpers used throughout.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub


    ''' <summary>
    ''' Returns True when the table has at least one row and False when it is empty or the recordset
    ''' cannot be created. The table name is inserted into the SELECT as given, and the rows go into
    ''' snpWork.
    ''' </summary>
    Public Function ExistenciaRegistros(ByVal PTabela As String) As Boolean

        If Not supCreateRecordset(String.Format("SELECT * FROM {0}", PTabela), TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWork) Then Return False

        If snpWork.RecordCount = 0 Then
            Return False
        Else
            Return True
        End If

    End Function


    ''' <summary>
    ''' Returns dsNacionalidade for the code, or "" when the query fails or finds no row. It reads
    ''' glbDatabase, not the company database (glbDataBaseEmpresa) that the other lookups here use.
    ''' </summary>
    Private Function LeituraNacionalidade(ByVal PNacionalidade As Short) As String

        Dim snpPesquisa As DAORecordset

        LeituraNacionalidade = ""

        If Not supCreateRecordset(String.Format("SELECT * 
                         FROM Nacionalidade 
                        WHERE cdNacionalidade = {0}", PNacionalidade),
                        TipoDeConsultaSQL.Padrao, glbDatabase, glbDataBaseODBC, TipoRecordset.Forward, glbPlataforma, snpPesquisa) Then

            Exit Function

        End If

        If snpPesquisa.EOF Then
            snpPesquisa.Close()
            Exit Function
        End If

        LeituraNacionalidade = snpPesquisa("dsNacionalidade").Value

        snpPesquisa.Close()

        Exit Function

    End Function

    ''' <summary>
    ''' True when any DependenteVerba row exists for this holder and dependent sequence;
    ''' sbbButtonBar_Exclui refuses to delete in that case. A failed query returns False, the same
    ''' as "no rows".
    ''' </summary>
    Function funDependePossuiVerba(cdPessoa As Integer, cdDependente As Short) As Boolean

        Dim snp As DAORecordset

        funDependePossuiVerba = False

        If Not supCreateRecordset(String.Format("SELECT * 
                        FROM DependenteVerba  
                        WHERE cdPessoa     = {0}
                          AND cdDependente = {1}", cdPessoa, cdDependente),
                                TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

            Exit Function

        End If

        If snp.EOF Then
            snp.Close()
            Exit Function
        End If

        snp.Close()
        funDependePossuiVerba = True

    End Function


    ''' <summary>
    ''' Switches the code field, its label, the four navigation buttons and the dependent name as a
    ''' group. Callers pass False once a dependent is loaded or chosen, and True once a holder is
    ''' chosen or the dependent part is cleared.
    ''' </summary>
    Private Sub habilitaDesabilitaBotoesDependente(ByVal parHabilita As Boolean)

        If parHabilita Then
            Label1_010.Enabled = True
            mskCdDependente.Enabled = True
            cmdPrimeiroDependente.Enabled = True
            cmdDependenteAnterior.Enabled = True
            cmdProximoDependente.Enabled = True
            cmdUltimoDependente.Enabled = True
            txtNmDependente.Enabled = True
        Else
            Label1_010.Enabled = False
            mskCdDependente.Enabled = False
            cmdPrimeiroDependente.Enabled = False
            cmdDependenteAnterior.Enabled = False
            cmdProximoDependente.Enabled = False
            cmdUltimoDependente.Enabled = False
            txtNmDependente.Enabled = False
        End If


    End Sub

    ''' <summary>
    ''' Leaving towards a navigation button skips validation, because those buttons reload every
    ''' dependent field right away.
    ''' </summary>
    Public Sub cboMotivoFinal_Leave()

        Try

            If Form.ActiveControl6 Is cmdProximoDependente Then Exit Sub

            If Form.ActiveControl6 Is cmdDependenteAnterior Then Exit Sub

            If Form.ActiveControl6 Is cmdPrimeiroDependente Then Exit Sub

            If Form.ActiveControl6 Is cmdUltimoDependente Then Exit Sub

            If Not supValidaCampo(cboMotivoFinal) Then Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Same rule as the final-motive combo: moving to a navigation button bypasses validation of
    ''' this field.
    ''' </summary>
    Public Sub cboMotivoInicio_Leave()
        Try
            If Form.ActiveControl6 Is cmdProximoDependente Then Exit Sub

            If Form.ActiveControl6 Is cmdDependenteAnterior Then Exit Sub

            If Form.ActiveControl6 Is cmdPrimeiroDependente Then Exit Sub

            If Form.ActiveControl6 Is cmdUltimoDependente Then Exit Sub

            If Not supValidaCampo(cboMotivoInicio) Then Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The three check boxes only run the generic field validation; their values are read when
    ''' saving.
    ''' </summary>
    Public Sub chkInEstuda_Leave()

        Try

            If Not supValidaCampo(chkInEstuda) Then Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)


        End Try

    End Sub

    Public Sub chkinTrabalha_Leave()
        Try

            If Not supValidaCampo(chkinTrabalha) Then Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkInDoencaIncapacitante_Leave()
        Try

            If Not supValidaCampo(chkInDoencaIncapacitante) Then Exit Sub

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub


    ''' <summary>
    ''' Fills the glb* parameters that supConsultaTabela reads, then shows matrícula, contract and
    ''' admission date for the current dependent person when that person is also in funcionario.
    ''' glbCampo, glbNomeColunas and glbTamanhoColunas match by position: three columns with widths
    ''' 10, 5 and 30. The button stays disabled while the lookup is open.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            CmdBotaoConsultaEspecifica.Enabled = False
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Contratos"
            glbNomeTabela = "Dependente"
            glbCampo = "[CdMatricula][sqContrato]@[DtAdmissao]"
            glbNomeColunas = "[Matrícula] [Cont.] [Admissão]"
            glbTamanhoColunas = "10 5 30"
            glbRetorno = "cdmatricula"
            ' Filtered only by loccdPessoaDep; when no dependent is loaded (code 0) the lookup
            ' lists nothing.
            glbSQL = String.Format("SELECT distinct cdMatricula, sqContrato, DtAdmissao
                         FROM Dependente, Pessoa, funcionario
                        WHERE Pessoa.cdPessoa               = Dependente.cdPessoadependente
                          AND funcionario.cdPessoa          = Dependente.cdPessoadependente
                          AND Dependente.cdPessoadependente = {0}", loccdPessoaDep)


            supConsultaTabela("", Nothing)

            CmdBotaoConsultaEspecifica.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Any tab click with an empty dependent name sends the user back to tab 0 and the name field.
    ''' glfCdDependente records that focus was placed there, so a later Leitura does not move it to
    ''' the grau field.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)

        Try

            glfCdDependente = False

            If Trim(txtNmDependente.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                txtNmDependente.Enabled = True
                supVoltaCampo(txtNmDependente)

                glfCdDependente = True

                picTabs.Tab = 0

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the Dependente lookup for the current holder, whose code is passed through
    ''' glbParametro. On a selection the code field gets the value from supRetiraRetorno, and
    ''' loccdPessoaDep takes glbItemSelect converted to Double, which must be numeric or the Catch
    ''' reports it. Leitura then loads the row. On cancel, focus returns to the code field.
    ''' </summary>
    Public Sub mskCdDependente_ButtonClick()

        Try

            DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbParametro = loccdPessoa
            modGPLIB.ConsultaTabela("Dependente", "")

            Screen6.MousePointer = MousePointerConstants.vbDefault

            If glbItemSelect <> "" Then

                mskCdDependente.Text = supRetiraRetorno()

                loccdPessoaDep = glbItemSelect

                DoEvents6()
                Leitura()

                DoEvents6()
                habilitaDesabilitaBotoesDependente(False)

            Else
                mskCdDependente.Enabled = True
                supVoltaCampo(mskCdDependente)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)


        End Try


    End Sub

    ''' <summary>
    ''' Grau lookup with the same glb* protocol; the list is ordered by description. On a selection
    ''' the code and description are filled, focus goes back to the field, and a queued Tab moves on
    ''' so the field's Leave validation runs as if the user had tabbed out.
    ''' </summary>
    Public Sub mskcdGrauDependencia_ButtonClick()

        Try

            DoEvents6()

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Grau Dependência"
            glbNomeTabela = "GrauDependencia"
            glbCampo = "[cdGrauDependencia][dsGrauDependencia]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdGrauDependencia"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbSQL = "SELECT CdGrauDependencia,DsGrauDependencia 
                        FROM GrauDependencia 
                    ORDER BY DsGrauDependencia"

            supConsultaTabela("", Nothing)

            Screen6.MousePointer = MousePointerConstants.vbDefault

            If glbItemSelect <> "" Then

                mskcdGrauDependencia.Text = glbItemSelect
                LeituraGrauDependencia()
                supVoltaCampo(mskcdGrauDependencia)
                SendKeys("{TAB}", False)

            Else
                supVoltaCampo(mskcdGrauDependencia)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub


    ''' <summary>
    ''' Loads the previous dependent of the holder. The first query only tells an empty list apart,
    ''' showing "Tabela Vazia". The second takes the highest CdDependente below the current one.
    ''' Example: codes 1, 2, 5 with 5 shown gives 2. At code 1 the subquery yields NULL, nothing
    ''' matches, and the current record stays. Exit Sub inside Try still runs Finally, so the button
    ''' and pointer are always restored.
    ''' </summary>
    Public Sub cmdDependenteAnterior_Click()

        Dim snp As DAORecordset

        Try

            cmdDependenteAnterior.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT TOP 1 CdDependente 
                             FROM Dependente 
                            WHERE CdPessoa = {0}", loccdPessoa),
                            TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

                Exit Sub

            End If

            If snp.EOF Then

                snp.Close()

                supSMsgBox("Tabela Vazia.", MsgBoxStyle.Exclamation)

                Exit Sub

            End If

            snp.Close()

            If Not supCreateRecordset(String.Format("SELECT DISTINCT * 
                         FROM Dependente 
                        WHERE CdPessoa = {0} 
                          AND cdDependente IN (
                                                 SELECT MAX(cdDependente) 
                                                   FROM Dependente
                                                  WHERE CdPessoa     = {1}
                                                    AND CdDependente < {2}
                                              )", loccdPessoa, loccdPessoa, Val(mskCdDependente.Text)),
                                                   TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

                Exit Sub

            End If

            If snp.EOF Then

                snp.Close()

                Exit Sub

            End If

            ' Both the code and the dependent person are set before Leitura, because Leitura
            ' filters on both.
            mskCdDependente.Text = snp("cdDependente").Value
            loccdPessoaDep = snp("CdPessoaDependente").Value

            snp.Close()


            Leitura()


            ' Toolbar state follows the permission helpers for the form; Limpa is always available
            ' once a record is shown.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            cmdDependenteAnterior.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub


    ''' <summary>
    ''' Deletes the shown dependent. It is refused when a DependenteVerba row exists or when the
    ''' dependent is in PlanoBeneficiarioDep. Then it asks for confirmation, checks authorization,
    ''' and deletes inside a transaction, where Pessoa.InDependente is also cleared when no other
    ''' holder lists the person. The form is cleared at the end, whether the user confirmed or
    ''' declined.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim lcdDependente As Short

        Dim snp As DAORecordset
        Dim snp1 As DAORecordset

        Try

            ' Convert.ToInt16 throws for text that is not numeric or exceeds 32767, and the Catch
            ' handles that.
            lcdDependente = System.Convert.ToInt16(Replace(mskCdDependente.Text, "", "0"))


            If funDependePossuiVerba(loccdPessoa, lcdDependente) Then

                supSMsgBox("Existe verba cadastrada para este dependente.", vbExclamation)

                Exit Sub

            End If

            ' In PlanoBeneficiarioDep the dependent sequence is stored as NrDependente; any
            ' matching row blocks the deletion.
            If Not supCreateRecordset(String.Format("SELECT 1 
                         FROM PlanoBeneficiarioDep   
                        WHERE CdPessoa     = {0}
                          AND NrDependente = {1}", loccdPessoa, lcdDependente),
                         TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

                Exit Sub

            End If

            If snp.EOF = False Then

                supSMsgBox("Não é possível excluir este dependente pois ele está cadastrado como Beneficiário de Plano de Saúde.", vbExclamation)

                Exit Sub

            End If

            snp.Close()

            If supFMsgBox("Será excluído o Dependente confirma?", vbQuestion + vbYesNo, 0) = vbYes Then

                Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' Looks for another holder that lists the same person as a dependent. It runs
                ' before the transaction, and its EOF later decides whether Pessoa.InDependente is
                ' reset.
                If Not supCreateRecordset(String.Format("SELECT DISTINCT TOP 1 CdPessoa 
                             FROM Dependente   
                            WHERE CdPessoaDependente  = {0}
                              AND CdPessoa           <> {1}", loccdPessoaDep, loccdPessoa),
                             TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp1) Then

                    Exit Sub

                End If

                ' Authorization is checked only after the user confirms; a refusal leaves with
                ' nothing changed.
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                ' Must use the same table name and key filter text as the GravaLogCadastro call
                ' after the commit; the two calls form a pair around the change.
                InicializaLogCadastro("Dependente", String.Format("cdPessoa = {0} AND cdDependente = {1}", loccdPessoa, lcdDependente))

                supBeginTrans()

                ' The operation log line is EXC plus holder code, holder name from
                ' modGPLIB.BuscaInformacaoPessoa, dependent code and dependent name. The whole
                ' text passes through supDuplicaAspas.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC" _
                                  & supDuplicaAspas(" DEPENDENTE" _
                                  & "-cdPessoa:" & loccdPessoa _
                                  & "; Nome Funcionário: " & modGPLIB.BuscaInformacaoPessoa(loccdPessoa, "NmPessoa") _
                                  & "; cdDependente: " & mskCdDependente.Text _
                                  & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text))))

                ' A failed DELETE rolls back and resets the dependent fields through
                ' SaidaExclusao.
                If Not supCreateRecordset(String.Format("DELETE FROM Dependente 
                                 WHERE CdPessoa     = {0}
                                   AND CdDependente = {1}", loccdPessoa, lcdDependente),
                                   TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Update, glbPlataforma) Then

                    supRollback()
                    SaidaExclusao()

                    Exit Sub

                End If

                ' The flag is reset only when no other holder references the person. Example: if
                ' holder 20 also lists person 50, deleting 50 from holder 10 leaves Pessoa 50 with
                ' InDependente -1.
                If snp1.EOF Then

                    If Not supCreateRecordset(String.Format("UPDATE Pessoa 
                                  SET  
                                      InDependente = 0 
                                WHERE CdPessoa     = {0}", loccdPessoaDep),
                                 TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Update, glbPlataforma) Then

                        Exit Sub

                    End If

                End If

                supCommitTrans()
                snp1.Close()

                GravaLogCadastro("Dependente", String.Format("cdPessoa = {0} AND cdDependente = {1}", loccdPessoa, lcdDependente), loccdPessoa)

                ' Called with the holder code and 2 after both a save and a delete.
                DeletaFiltroResultadoPessoa(loccdPessoa, 2)

                SaidaExclusao()

            End If

            supLimpaForm(Form)


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try


    End Sub


    ''' <summary>
    ''' Clears the dependent fields and proposes the next free sequence, then calls limpa_form.
    ''' Because the dependent name was just cleared, limpa_form takes its empty-name branch, which
    ''' also clears the holder and sets loccdPessoa to 0.
    ''' </summary>
    Private Sub SaidaExclusao()
        mskCdDependente.Clear()
        txtNmDependente.Clear()
        mskcdGrauDependencia.Clear()
        lblDsGrauDependencia.Caption = ""
        mskCdDependente.Enabled = True
        Label1_010.Enabled = True
        txtNmDependente.Enabled = True
        sequencia()
        supVoltaCampo(mskCdDependente)
        limpa_form()
    End Sub


    ''' <summary>
    ''' Validation runs in this order: dependent name, grau filled, dependent is not the holder,
    ''' grau exists when it is not zero, final date not before start. Only then does it check
    ''' authorization and open the transaction around GravaDependente. Each failure shows a message
    ''' and returns focus to the field concerned.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            If Trim(txtNmDependente.Text) = "" Then
                supSMsgBox("Informe o Nome do Dependente.", vbExclamation)
                supVoltaCampo(txtNmDependente)
                Exit Sub

            End If

            If mskcdGrauDependencia.Text = "" Then
                supSMsgBox("Informe o Grau de Dependencia.", vbExclamation)
                supVoltaCampo(mskcdGrauDependencia)
                Exit Sub
            End If


            ' Compares the codes kept in the fields. When no holder and no dependent are set, both
            ' are 0, and this message also appears.
            If loccdPessoaDep = loccdPessoa Then

                supSMsgBox("Pessoa não aceita como dependente por ser ela mesma.", vbExclamation)
                supVoltaCampo(txtNmDependente)
                Exit Sub

            End If

            ' A grau of "0", which the grau Leave handler writes for blank or non-numeric input,
            ' skips the existence check and is saved as 0.
            If mskcdGrauDependencia.Text <> "" And Not Val(mskcdGrauDependencia.Text) = 0 Then

                LeituraGrauDependencia()

                If lblDsGrauDependencia.Caption = "" Then
                    supSMsgBox("Grau Dependencia não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdGrauDependencia)
                    Exit Sub
                End If

            End If

            ' The order is checked only when both dates parse. A single date is accepted, and the
            ' empty one is saved as NULL.
            If IsDate6(mskdtInicio.Text) And IsDate6(mskdtFinal.Text) Then

                If CDate6(mskdtFinal.Text) < CDate6(mskdtInicio.Text) Then
                    supSMsgBox("Data Final não deve ser menor.", vbExclamation)
                    supVoltaCampo(mskdtFinal)
                    Exit Sub
                End If

            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Set before authorization; GravaDependente sets it to False at its start and back to
            ' True only when it succeeds. An authorization refusal returns before any transaction
            ' opens.
            locGravouDependente = True

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            InicializaLogCadastro("Dependente", String.Format("cdPessoa = {0} AND cdDependente = {1}", loccdPessoa, Val(mskCdDependente.Text)))

            supBeginTrans()

            GravaDependente()

            ' A failed write undoes everything done in the transaction, including the InDependente
            ' update, and clears the form.
            If Not locGravouDependente Then

                supRollback()
                supLimpaForm(Form)
                Exit Sub

            End If

            supCommitTrans()

            ' The key filter matches the InicializaLogCadastro call made before the transaction.
            GravaLogCadastro("Dependente", String.Format("cdPessoa = {0} AND cdDependente = {1}", loccdPessoa, Val(mskCdDependente.Text)), loccdPessoa)

            DeletaFiltroResultadoPessoa(loccdPessoa, 2)

            supLimpaForm(Form)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

            locGravouDependente = False

        Finally

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub


    ''' <summary>
    ''' Prints the dependents of the current holder, or of all holders when loccdPessoa is 0, in a
    ''' 132-column layout. The query adds the Funcionario join plus the text from
    ''' LIB_FuncionarioPermissao when the user is local or has the functional indicator. Rows are
    ''' ordered by holder name, holder and sequence, so each holder's rows are adjacent, which the
    ''' grouping loop relies on.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim lcdPessoa As Double
        Dim LocNome As String
        Dim snpPesquisa As DAORecordset
        Dim lstr As String

        LocNome = ""

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            lstr = "SELECT Dependente.*, Pessoa.nmFuncionario 
                            FROM Dependente INNER JOIN Pessoa ON Pessoa.cdPessoa = Dependente.cdPessoa "

            If modComum.LIB_UsuarioLocal Or LIB_UsuarioIndicadorFuncional(glbCdUsuario) Then
                lstr &= " INNER JOIN Funcionario ON Funcionario.cdPessoa = Pessoa.cdPessoa "
                lstr &= LIB_FuncionarioPermissao(glbCdUsuario, "Funcionario")
            End If

            If loccdPessoa > 0 Then
                lstr &= " WHERE Pessoa.cdPessoa =" & loccdPessoa
            End If

            lstr &= " ORDER BY Pessoa.nmFuncionario, Dependente.cdPessoa, Dependente.cdDependente"

            If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPesquisa) Then

                Exit Sub

            End If

            If snpPesquisa.EOF() Then

                supSMsgBox("Não Existem Dados para Impressão.", vbExclamation)

                Exit Sub

            End If

            ' Header line in a 132-space buffer. Each supMontaLinha call places text by width and
            ' start column: Seq at column 1 width 3, Nome at 5 width 30, Data Nasc. at 36 width
            ' 10, Sexo at 47 width 5, grau at 53, deficiency at 100, Estuda at 117, Trabalha at
            ' 124.
            LocNome = Space(132)

            supMontaLinha(LocNome, "Seq", 3, "E", 1)
            supMontaLinha(LocNome, "Nome", 30, "E", 5)
            supMontaLinha(LocNome, "Data Nasc.", 10, "E", 36)
            supMontaLinha(LocNome, "Sexo", 5, "E", 47)
            supMontaLinha(LocNome, "GrauDependencia", 46, "E", 53)
            supMontaLinha(LocNome, "Tipo Deficiência", 16, "E", 100)
            supMontaLinha(LocNome, "Estuda", 6, "E", 117)
            supMontaLinha(LocNome, "Trabalha", 8, "E", 124)

            ' The title string is split into <@…@> segments: company name, report title, reference
            ' month as mm/yyyy, and the column header built above.
            If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa &
                                          "@><@Dependentes da Pessoa@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & LocNome & "@>", Nothing) Then Exit Sub

            LocNome = Space(132)

            ' Outer loop prints one holder heading per group, and the inner loop prints that
            ' holder's rows until cdPessoa changes or EOF. Example: rows A1, A2, B1 print A
            ' heading, A1, A2, a blank line, B heading, B1 and a blank line.
            While Not snpPesquisa.EOF

                lcdPessoa = snpPesquisa("cdPessoa").Value

                supMontaLinha(LocNome, snpPesquisa("nmFuncionario").Value, 50, "E", 1)

                supImprimeLinha(LocNome, "")

                Do While lcdPessoa = snpPesquisa("cdPessoa").Value

                    supMontaLinha(LocNome, snpPesquisa("cdDependente").Value, 3, "E", 1)

                    ' Name, birth date, sex and deficiency type of the dependent come from Pessoa
                    ' through CdPessoaDependente, one BuscaDescricao query each. glbItemSelect
                    ' serves as scratch for every value.
                    glbItemSelect = Trim(modComum.BuscaDescricao("Pessoa", snpPesquisa("CdPessoaDependente").Value, "cdPessoa", "nmPessoa", ""))

                    supMontaLinha(LocNome, Mid(glbItemSelect, 1, 30), 30, "E", 5)

                    glbItemSelect = modComum.BuscaDescricao("Pessoa", snpPesquisa("CdPessoaDependente").Value, "cdPessoa", "dtNascimento", "")

                    supMontaLinha(LocNome, glbItemSelect, 10, "E", 36)

                    glbItemSelect = modComum.BuscaDescricao("Pessoa", snpPesquisa("CdPessoaDependente").Value, "cdPessoa", "tpSexo", "")

                    ' Only "M" and "F" fill the sex column; any other value adds nothing to the
                    ' line.
                    If glbItemSelect = "M" Then
                        supMontaLinha(LocNome, "Masc.", 5, "E", 47)
                    ElseIf glbItemSelect = "F" Then
                        supMontaLinha(LocNome, "Fem.", 5, "E", 47)
                    End If

                    ' Grau is printed as a three-digit code, a hyphen and its description, 54 wide
                    ' from column 53. Example: code 3 prints "003-" followed by the description.
                    supMontaLinha(LocNome, Format6(snpPesquisa("cdGrauDependencia").Value, "000", 0, 0) & "-" & modComum.BuscaDescricao("GrauDependencia", snpPesquisa("cdGrauDependencia").Value, "CdGrauDependencia", "DsGrauDependencia", ""), 54, "E", 53)

                    glbItemSelect = modComum.BuscaDescricao("Pessoa", snpPesquisa("CdPessoaDependente").Value, "cdPessoa", "cdTipoDeficiencia", "")

                    ' Deficiency codes 1 to 5 print the labels shown; any other value adds nothing
                    ' to that column.
                    Select Case glbItemSelect
                        Case 1
                            supMontaLinha(LocNome, "1-Visual", 16, "E", 100)
                        Case 2
                            supMontaLinha(LocNome, "2-Auditivo", 16, "E", 100)
                        Case 3
                            supMontaLinha(LocNome, "3-Físico", 16, "E", 100)
                        Case 4
                            supMontaLinha(LocNome, "4-Mental", 16, "E", 100)
                        Case 5
                            supMontaLinha(LocNome, "5-Outros", 16, "E", 100)
                    End Select

                    ' Both yes/no columns print "Sim" for a true stored value and "Não" otherwise,
                    ' at columns 119 and 126.
                    If snpPesquisa("inEstuda").Value Then
                        supMontaLinha(LocNome, "Sim", 6, "E", 119)
                    Else
                        supMontaLinha(LocNome, "Não", 6, "E", 119)
                    End If

                    If snpPesquisa("inTrabalha").Value Then
                        supMontaLinha(LocNome, "Sim", 6, "E", 126)
                    Else
                        supMontaLinha(LocNome, "Não", 6, "E", 126)
                    End If

                    supImprimeLinha(LocNome, "")

                    ' After advancing, an EOF ends the inner loop, and the outer While then ends
                    ' as well.
                    snpPesquisa.MoveNext()

                    If snpPesquisa.EOF() Then
                        Exit Do
                    End If

                Loop

                supImprimeLinha(LocNome, "")

            End While

            supFinalizaRelatorio(Nothing)


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            ' Also runs after the "Não Existem Dados" exit, so the recordset opened for the check
            ' is closed there too.
            If snpPesquisa IsNot Nothing Then snpPesquisa.Close()

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub


    ''' <summary>
    ''' glbCdAtivo goes to 0 first. limpa_form then clears only the dependent when a dependent name
    ''' is present, or the holder as well when it is empty.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            glbCdAtivo = 0
            limpa_form()
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the holder's lowest CdDependente by ordering ascending and taking the first row. An
    ''' empty list shows "Tabela Vazia".
    ''' </summary>
    Public Sub cmdPrimeiroDependente_Click()

        Dim snp As DAORecordset

        Try

            cmdPrimeiroDependente.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT TOP 1 * 
                             FROM Dependente 
                            WHERE CdPessoa = {0}
                         ORDER BY CdDependente", loccdPessoa),
                         TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

                Exit Sub

            End If

            If snp.EOF Then
                snp.Close()
                supSMsgBox("Tabela Vazia.", vbExclamation)
                Exit Sub
            End If

            mskCdDependente.Text = snp("cdDependente").Value
            loccdPessoaDep = snp("CdPessoaDependente").Value

            snp.Close()

            Leitura()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            cmdPrimeiroDependente.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub


    ''' <summary>
    ''' Loads the next dependent: the smallest CdDependente above the current one. Example: codes 1,
    ''' 2, 5 with 2 shown gives 5. At the last code nothing matches and the record stays. With an
    ''' empty field, Val gives 0, so the first code is loaded.
    ''' </summary>
    Public Sub cmdProximoDependente_Click()

        Dim snp As DAORecordset

        Try

            cmdProximoDependente.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT TOP 1 CdDependente 
                             FROM Dependente
                            WHERE CdPessoa = {0}", loccdPessoa),
                            TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

                Exit Sub

            End If

            If snp.EOF Then

                snp.Close()

                supSMsgBox("Tabela Vazia.", MsgBoxStyle.Exclamation)

                Exit Sub

            End If

            If Not supCreateRecordset(String.Format("SELECT * 
                         FROM Dependente
                        WHERE CdPessoa = {0} 
                          AND cdDependente IN (
                                                 SELECT MIN(cdDependente) 
                                                   FROM Dependente 
                                                  WHERE CdPessoa     = {1}   
                                                    AND CdDependente > {2}
                                              )", loccdPessoa, loccdPessoa, Val(mskCdDependente.Text)),
                                              TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

                Exit Sub

            End If

            If snp.EOF Then

                snp.Close()

                Exit Sub

            End If

            mskCdDependente.Text = snp("cdDependente").Value
            loccdPessoaDep = snp("CdPessoaDependente").Value

            snp.Close()

            Leitura()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)


        Finally

            cmdProximoDependente.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub


    ''' <summary>
    ''' Orders descending and reads only the first row, which gives the highest sequence for the
    ''' holder.
    ''' </summary>
    Public Sub cmdUltimoDependente_Click()

        Dim snp As DAORecordset

        Try

            cmdUltimoDependente.Enabled = False

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supCreateRecordset(String.Format("SELECT * 
                             FROM Dependente 
                            WHERE CdPessoa = {0}
                         ORDER BY CdDependente DESC", loccdPessoa),
                             TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

                Exit Sub

            End If

            If snp.EOF() Then

                snp.Close()

                supSMsgBox("Tabela Vazia.", MsgBoxStyle.Exclamation)

                Exit Sub

            End If

            mskCdDependente.Text = snp("cdDependente").Value
            loccdPessoaDep = snp("CdPessoaDependente").Value

            snp.Close()

            Leitura()

            '---------------------------- Habilitar / Desabilitar botões da Barra-------------------------------
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            cmdUltimoDependente.Enabled = True

            Screen6.MousePointer = MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Entering this control sends the tab strip back to the first tab.
    ''' </summary>
    Private Sub cmdVoltaPessoa_Enter()
        Try
            picTabs.Tab = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Creates both selectors, fills the motive combos, sets the desktop pictures and sizes, and
    ''' starts on tab 0 with dependent controls disabled until a holder is chosen. It also resets
    ''' glbCdAtivo and the null-dependent flag.
    ''' </summary>
    Public Sub Form_Load()

        Try

            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, Nothing, Nothing, "", False)
            SelecaoDependente = New clsSelecionarFuncionario(Form, txtNmDependente, Nothing, Nothing, "", False)

            ajustaPropriedadesPadrao(Form)

            ' The motive lists below are filled in a fixed order, and the item index is the code
            ' stored in cdMotivoInicioRelacao and cdMotivoFimrelacao; reordering or inserting
            ' items changes what stored rows mean. In the start list, index 0 is Outros, 1 is
            ' Nascimento and 7 is Casamento, which Leitura uses as defaults.
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            '--------------------------Motivo Início Relacionamento--------------
            cboMotivoInicio.AddItem("Outros", -1)
            cboMotivoInicio.AddItem("Nascimento", -1)
            cboMotivoInicio.AddItem("Adoção", -1)
            cboMotivoInicio.AddItem("Filho Póstumo", -1)
            cboMotivoInicio.AddItem("Tutelar do Menor", -1)
            cboMotivoInicio.AddItem("Decisão Judicial", -1)
            cboMotivoInicio.AddItem("Invalidez", -1)
            cboMotivoInicio.AddItem("Casamento", -1)
            cboMotivoInicio.AddItem("União Estável", -1)
            cboMotivoInicio.AddItem("Dependência Econômica", -1)
            '--------------------------Motivo Fim Relacionamento--------------
            cboMotivoFinal.AddItem("Outros", -1)
            ' Index 0 of the final list is also Outros; the rest follow in the order added.
            cboMotivoFinal.AddItem("Maioridade", -1)
            cboMotivoFinal.AddItem("Emancipação", -1)
            cboMotivoFinal.AddItem("Decisão Judicial", -1)
            cboMotivoFinal.AddItem("Óbito", -1)
            cboMotivoFinal.AddItem("Separação Judicial", -1)
            cboMotivoFinal.AddItem("Independência Econômica", -1)
            cboMotivoFinal.AddItem("Cessação de Invalidez", -1)

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Picture and panel sizing only apply in the desktop environment; both photo boxes
            ' start with the ImageVulto placeholder.
            If supAmbienteDesktop() Then
                CObj(imgFuncionario).Picture = CObj(ImageVulto).Picture

                CObj(imgDependente).Picture = CObj(ImageVulto).Picture

            End If

            If supAmbienteDesktop() Then

                CObj(pnlPastas_001).Height = 4400
                CObj(pnlPastas_002).Height = 4400
                CObj(pnlPastas_001).Width = 10100
                CObj(pnlPastas_002).Width = 10100

            End If

            picTabs.Tab = 0

            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' Dependent controls stay disabled until a holder is chosen.
            habilitaDesabilitaBotoesDependente(False)

            glbCdAtivo = 0
            glfPessoaDependenteNula = False


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Releases the holder selector through its Finalize method. Errors are reported, and Cancel is
    ''' left unchanged.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            SelecaoFuncionario.Finalize()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Writes the Dependente row as an INSERT or an UPDATE chosen by LocInclui, then sets
    ''' Pessoa.InDependente to -1 for the dependent person. Check boxes map Value 1 to -1 and
    ''' anything else to 0. Dates become #mm/dd/yyyy# literals, or NULL when they do not parse.
    ''' Motive codes are the combo ListIndex, -1 with no selection. locGravouDependente becomes True
    ''' only after both statements succeed; the caller commits or rolls back.
    ''' </summary>
    Private Sub GravaDependente()

        Dim lstr As String

        locGravouDependente = False

        If LocInclui = -1 Then
            ' The first format fills the seven leading values and ends with ", ", so the date and
            ' motive pieces appended below complete the VALUES list before the closing
            ' parenthesis.
            lstr = String.Format("INSERT INTO Dependente 
                            (
                               CdPessoa
                               ,CdDependente
                               ,CdPessoaDependente
                               ,CdGrauDependencia
                               ,inEstuda
                               ,inTrabalha
                               ,incFisMen
                               ,DtInicioRelacao
                               ,cdMotivoInicioRelacao
                               ,DtFimRelacao
                               ,cdMotivoFimrelacao
                            )  
                       VALUES 
                            (
                               {0}
                               ,{1}
                               ,{2}
                               ,{3}
                               ,{4}
                               ,{5}
                               ,{6}, ", loccdPessoa, Val(mskCdDependente.Text), loccdPessoaDep,
                                                                 Val(mskcdGrauDependencia.Text),
                                                                 If(chkInEstuda.Value = 1, -1, 0),
                                                                 If(chkinTrabalha.Value = 1, -1, 0),
                                                                 If(chkInDoencaIncapacitante.Value = 1, -1, 0))

            ' Example: a start date typed as 15/03/2020 becomes "#03/15/2020# , ", and an empty
            ' field becomes " NULL , ".
            If IsDate6(mskdtInicio.Text) Then
                lstr &= String.Format("#{0}# , ", Format6(mskdtInicio.Text, "mm/dd/yyyy", 0, 0))
            Else
                lstr &= " NULL , "
            End If
            lstr &= cboMotivoInicio.ListIndex & ","

            If IsDate6(mskdtFinal.Text) Then
                lstr &= String.Format("#{0}# , ", Format6(mskdtFinal.Text, "mm/dd/yyyy", 0, 0))
            Else
                lstr &= " NULL , "
            End If
            lstr &= cboMotivoFinal.ListIndex

            lstr &= ")"

        Else

            ' UPDATE path. The SET list is built from the same conversions as the INSERT; the key
            ' columns are not changed unless the stored dependent person was null.
            lstr = String.Format("UPDATE Dependente 
                          SET CdGrauDependencia      = {0}
                              ,inEstuda              = {1}
                              ,inTrabalha            = {2}
                              ,incFisMen             = {3}
                              ,DtInicioRelacao       = {4}
                              ,cdMotivoInicioRelacao = {5}
                              ,DtFimRelacao          = {6}
                              ,cdMotivoFimrelacao    = {7}", Val(mskcdGrauDependencia.Text),
                              If(chkInEstuda.Value = 1, -1, 0),
                              If(chkinTrabalha.Value = 1, -1, 0),
                              If(chkInDoencaIncapacitante.Value = 1, -1, 0),
                              If(IsDate6(mskdtInicio.Text), String.Format("#{0}#", Format6(mskdtInicio.Text, "mm/dd/yyyy", 0, 0)), " null "),
                             cboMotivoInicio.ListIndex,
                             If(IsDate6(mskdtFinal.Text), String.Format("#{0}#", Format6(mskdtFinal.Text, "mm/dd/yyyy", 0, 0)), " null "),
                             cboMotivoFinal.ListIndex)

            ' When the stored CdPessoaDependente is null, the update fills it. It is left out of
            ' the WHERE because a null column never equals a value, so the row is matched by
            ' holder and sequence alone.
            If glfPessoaDependenteNula Then
                lstr &= String.Format("  ,CdPessoaDependente    = {0}", loccdPessoaDep)
            End If

            ' The WHERE is assembled in pieces; each piece ends with "AND " so the next one joins
            ' on, and the sequence condition closes it.
            lstr &= String.Format(" WHERE CdPessoa = {0} AND ", loccdPessoa)

            If Not glfPessoaDependenteNula Then

                lstr &= String.Format("CdPessoaDependente = {0} AND ", loccdPessoaDep)

            End If

            lstr &= String.Format("CdDependente = {0}", Val(mskCdDependente.Text))

        End If

        ' Any failure here leaves locGravouDependente False, which makes the caller roll back.
        If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Update, glbPlataforma) Then Exit Sub

        ' Marks the dependent person as someone's dependent; sbbButtonBar_Exclui clears the mark
        ' only when no other holder lists the person.
        lstr = String.Format("UPDATE Pessoa 
                      SET InDependente = -1 
                    WHERE CdPessoa     = {0}", loccdPessoaDep)

        If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Update, glbPlataforma) Then

            Exit Sub

        End If

        locGravouDependente = True

        ' The operation log is written only after both statements succeed, with INC for an insert
        ' and ALT for an update.
        supLogAtualizacao(sbbButtonBar.Menu, If(LocInclui = -1, "INC", "ALT") _
              & supDuplicaAspas(" DEPENDENTE" _
              & "-cdPessoa:" & loccdPessoa _
              & "; Nome Funcionário: " & modGPLIB.BuscaInformacaoPessoa(loccdPessoa, "NmPessoa") _
              & "; cdDependente: " & mskCdDependente.Text _
              & "; Nome Dependente: " & Converte_Texto(Trim(txtNmDependente.Text))))

    End Sub

    ''' <summary>
    ''' Loads the first Dependente row of the holder, filtered by sequence when the code field is
    ''' above 0 and by dependent person when loccdPessoaDep is above 0. When a row is found it fills
    ''' all fields, sets LocInclui to 0, shows the dependent's data and opens tab 1. When none is
    ''' found it sets LocInclui to -1 so the next save inserts. The code field and its label are
    ''' disabled in both cases.
    ''' </summary>
    Private Sub Leitura()

        Dim strSql As String

        strSql = String.Format("SELECT * 
                     FROM Dependente 
                    WHERE cdPessoa = {0}", loccdPessoa)

        If Val(mskCdDependente.Text) > 0 Then
            strSql &= " AND CdDependente = " & Val(mskCdDependente.Text)
        End If

        If loccdPessoaDep > 0 Then
            strSql &= " AND CdPessoaDependente = " & loccdPessoaDep
        End If


        If Not supCreateRecordset(strSql,
                            TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpDep) Then

            Exit Sub

        End If

        mskCdDependente.Enabled = False
        Label1_010.Enabled = False

        If Not snpDep.EOF Then

            ' With no sequence typed, the code field takes the sequence of the row found.
            If Val(mskCdDependente.Text) = 0 Then
                mskCdDependente.Text = snpDep("cdDependente").Value
            End If

            ' A null dependent person sets the flag and zeroes loccdPessoaDep.
            ' MostraDadosPessoaDep then returns at once, so the dependent list keeps its previous
            ' contents.
            If IsNull(snpDep("CdPessoaDependente").Value) Then

                glfPessoaDependenteNula = True

                loccdPessoaDep = 0

            Else

                loccdPessoaDep = snpDep("CdPessoaDependente").Value

            End If

            LocInclui = 0

            MostraDadosPessoaDep()
            mskcdGrauDependencia.Text = snpDep("cdGrauDependencia").Value


            ' The dates and combos are emptied first so that values from a previous row never
            ' remain when the stored value is missing.
            mskdtInicio.Clear()
            mskdtFinal.Clear()
            cboMotivoInicio.ListIndex = -1
            cboMotivoFinal.ListIndex = -1
            mskdtInicio.Text = If(IsDate6(snpDep("dtInicioRelacao").Value), Format6(snpDep("dtInicioRelacao").Value, "dd/mm/yyyy", 0, 0), "")
            mskdtFinal.Text = If(IsDate6(snpDep("DtFimRelacao").Value), Format6(snpDep("DtFimRelacao").Value, "dd/mm/yyyy", 0, 0), "")
            ' The stored motive code is used directly as the list index; -1 means no selection.
            cboMotivoInicio.ListIndex = snpDep("cdMotivoInicioRelacao").Value
            cboMotivoFinal.ListIndex = snpDep("cdMotivoFimrelacao").Value

            ' Default start motive when none is stored: grau 1 gives index 7 (Casamento), grau 3,
            ' 4 or 8 gives index 1 (Nascimento), and any other grau gives index 0 (Outros).
            ' Example: grau 4 with stored -1 shows Nascimento.
            If cboMotivoInicio.ListIndex = -1 Then


                If Val(mskcdGrauDependencia.Text) = 1 Then
                    cboMotivoInicio.ListIndex = 7
                End If

                If Val(mskcdGrauDependencia.Text) = 3 Or Val(mskcdGrauDependencia.Text) = 4 Or Val(mskcdGrauDependencia.Text) = 8 Then
                    cboMotivoInicio.ListIndex = 1
                End If

                If cboMotivoInicio.ListIndex = -1 Then

                    cboMotivoInicio.ListIndex = 0

                End If

            End If

            ' Stored booleans are -1 for true; check boxes use 1 for checked.
            chkInEstuda.Value = If(snpDep("inEstuda").Value = -1, 1, 0)
            chkinTrabalha.Value = If(snpDep("inTrabalha").Value = -1, 1, 0)
            chkInDoencaIncapacitante.Value = If(snpDep("incFisMen").Value = -1, 1, 0)

            snpDep.Close()

            ' Read after the recordset is closed, so the grau label matches the code just loaded.
            LeituraGrauDependencia()


            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            picTabs.Tab = 1

            ' Focus goes to grau unless picTabs_Click has just forced focus to the dependent name.
            If Not glfCdDependente Then
                supVoltaCampo(mskcdGrauDependencia)
            End If

            locCdPessoaAtivo = -1

        Else

            LocInclui = -1

            snpDep.Close()

            locCdPessoaAtivo = 0

        End If


    End Sub

    ''' <summary>
    ''' Returns DsEstadoCivil for the code, or "" when the query fails or finds nothing. The code is
    ''' placed in the SELECT as given.
    ''' </summary>
    Private Function LeituraEstadoCivil(ByVal PEstadoCivil As String) As String

        Dim snpPesquisa As DAORecordset

        LeituraEstadoCivil = ""

        If Not supCreateRecordset(String.Format("SELECT DsEstadoCivil 
                         FROM EstadoCivil 
                        WHERE cdEstadoCivil = {0}", PEstadoCivil),
                        TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPesquisa) Then

            Exit Function

        End If


        If snpPesquisa.EOF Then

            snpPesquisa.Close()

            Exit Function

        End If

        LeituraEstadoCivil = snpPesquisa("DSEstadoCivil").Value

        snpPesquisa.Close()

        Exit Function

    End Function

    ''' <summary>
    ''' Clears the label first, so an empty caption afterwards means "not found". sbbButtonBar_Grava
    ''' and the grau Leave handler rely on that, and a failed query has the same effect.
    ''' </summary>
    Private Sub LeituraGrauDependencia()

        Dim snpPesquisa As DAORecordset

        lblDsGrauDependencia.Caption = ""

        If mskcdGrauDependencia.Text <> "" Then

            If Not supCreateRecordset(String.Format("SELECT DsGrauDependencia 
                         FROM GrauDependencia 
                        WHERE cdGrauDependencia = {0}", Val(mskcdGrauDependencia.Text)),
                            TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPesquisa) Then

                Exit Sub

            End If


            If Not snpPesquisa.EOF Then

                lblDsGrauDependencia.Caption = snpPesquisa("DsGrauDependencia").Value

            End If

            snpPesquisa.Close()

        End If


    End Sub

    ''' <summary>
    ''' Puts the holder's NmPessoa into the name field; an empty result leaves the field untouched.
    ''' </summary>
    Private Sub LeituraPessoa(ByVal CodigoPessoa As Double)


        If Not supCreateRecordset(String.Format("SELECT * 
                     FROM Pessoa 
                    WHERE cdPessoa = {0}", CodigoPessoa),
                        TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPessoa) Then

            Exit Sub

        End If


        If snpPessoa.EOF() Then

            snpPessoa.Close()

            Exit Sub

        End If

        txtNmFuncionario.Text = snpPessoa("NmPessoa").Value

    End Sub


    ''' <summary>
    ''' Clears in two stages. With an empty dependent name it clears the holder too, sets
    ''' loccdPessoa to 0, disables the dependent controls and focuses the holder name. Otherwise it
    ''' clears only the dependent part, proposes the next sequence through sequencia and enables the
    ''' dependent controls. Example: Limpa pressed twice first clears the dependent, then the
    ''' holder.
    ''' </summary>
    Private Sub limpa_form()

        Try

            glfPessoaDependenteNula = False

            locEmiteFunc = -1

            If Trim(txtNmDependente.Text) = "" Then

                If supAmbienteDesktop() Then


                    CObj(imgFuncionario).Picture = CObj(ImageVulto).Picture

                End If

                lstDadosPessoa.Clear()
                txtNmFuncionario.Clear()
                mskcdGrauDependencia.Clear()
                cboMotivoInicio.ListIndex = -1
                cboMotivoFinal.ListIndex = -1
                chkInEstuda.Value = 0
                chkinTrabalha.Value = 0
                chkInDoencaIncapacitante.Value = 0
                mskdtInicio.Clear()
                mskdtFinal.Clear()

                loccdPessoa = 0

                LabelPessoa_053.Enabled = True
                txtNmFuncionario.Enabled = True

                supVoltaCampo(txtNmFuncionario)

                txtNmFuncionario.Enabled = True
                CmdBotaoConsultaEspecifica.Enabled = True
                mskCdDependente.Clear()

                supVoltaCampo(txtNmFuncionario)

                habilitaDesabilitaBotoesDependente(False)

            Else

                If supAmbienteDesktop() Then


                    CObj(imgDependente).Picture = CObj(ImageVulto).Picture

                End If
                lstDadosDependente.Clear()

                mskCdDependente.Clear()
                txtNmDependente.Enabled = True
                loccdPessoaDep = 0
                txtNmDependente.Clear()
                mskcdGrauDependencia.Clear()
                lblDsGrauDependencia.Caption = ""
                chkInEstuda.Value = 0
                chkinTrabalha.Value = 0
                chkInDoencaIncapacitante.Value = 0
                cboMotivoInicio.ListIndex = -1
                cboMotivoFinal.ListIndex = -1
                mskdtInicio.Clear()
                mskdtFinal.Clear()
                locRow = 0
                locAlterou = 0

                mskCdDependente.Enabled = True
                Label1_010.Enabled = True

                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False

                ' loccdPessoa is still set here, so the proposed code is the holder's highest
                ' sequence plus 1.
                sequencia()
                supVoltaCampo(mskCdDependente)

                locPessoaAtivo = 0
                glbCdAtivo = 0

                habilitaDesabilitaBotoesDependente(True)


            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub


    ''' <summary>
    ''' Lists the holder's data in lstDadosPessoa in sections (personal data, documents, address,
    ''' education, foreign-born) and loads the holder photo. Pessoa is read by the global
    ''' glbCdPessoa rather than loccdPessoa. When that row is missing, it shows a message and
    ''' returns before the list is touched.
    ''' </summary>
    Private Sub MostraDadosPessoa()

        Dim lstr As String

        Dim snpPessoaFoneRecado As DAORecordset
        Dim snpWk As DAORecordset
        Dim par_snp As DAORecordset

        lstr = String.Format("SELECT * 
                         FROM Pessoa 
                        WHERE cdPessoa = {0}", glbCdPessoa)

        If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPessoa) Then
            Exit Sub
        End If

        If snpPessoa.EOF Then

            supSMsgBox("Dependente da Pessoa Excluído do Cadastro Pessoa, o dependente deve ser excluído.", vbExclamation)

            snpPessoa.Close()

            Exit Sub

        End If

        Dim lstrvulto As String = ""
        Dim lstrFatorRh As String = ""

        '-------------------Início Imagem--------------------
        On Error Resume Next
        ' From the On Error Resume Next above to the end of the routine, run-time errors are
        ' skipped and execution continues at the next statement, so a missing photo or a bad field
        ' does not stop the listing. A load that leaves Picture as Nothing falls back to the
        ' placeholder.
        lstrvulto = FotoLer(glbCdPessoa)

        If supAmbienteDesktop() Then

            CObj(imgFuncionario).Picture = LoadPicture6(lstrvulto, Nothing, Nothing, Nothing, Nothing)

            If CObj(imgFuncionario).Picture Is Nothing Then
                CObj(imgFuncionario).Picture = CObj(ImageVulto).Picture
            End If

        End If

        '-------------------Final Imagem--------------------

        lstDadosPessoa.Clear()

        lstDadosPessoa.AddItem(snpPessoa("NmPessoa").Value, -1)
        lstDadosPessoa.AddItem("PESSOAL", -1)
        lstDadosPessoa.AddItem(" ", -1)
        lstDadosPessoa.AddItem("                      Código: " & snpPessoa("cdPessoa").Value, -1)
        lstDadosPessoa.AddItem("                         Sexo: " & snpPessoa("tpSexo").Value, -1)

        ' ProcuraUF leaves its result in glbItemSelect, and supRetiraRetorno is called three
        ' times. Only the value from the third call is kept and passed, through Val, as the UF
        ' argument of LeituraMunicipio.
        glbItemSelect = ProcuraUF(snpPessoa("cdPaisNascimento").Value, snpPessoa("SgEstadoNascimento").Value)
        lstr = supRetiraRetorno()
        lstr = supRetiraRetorno()
        lstr = supRetiraRetorno()

        lstDadosPessoa.AddItem("   Cidade nascimento: " & modGPLIB.LeituraMunicipio(snpPessoa("cdPaisNascimento").Value, Val(lstr), snpPessoa("cdCidadeNascimento").Value), -1)
        lstDadosPessoa.AddItem("      Data Nascimento: " & snpPessoa("DtNascimento").Value, -1)
        lstDadosPessoa.AddItem("          Nacionalidade: " & LeituraNacionalidade(snpPessoa("cdNacionalidade").Value), -1)
        lstDadosPessoa.AddItem("                  Nome pai: " & snpPessoa("nmPai").Value, -1)
        lstDadosPessoa.AddItem("                Nome mãe: " & snpPessoa("nmMae").Value, -1)

        ' Rh factor "P" shows Positivo and "N" shows Negativo; any other value leaves the text
        ' empty.
        If snpPessoa("FatorRh").Value = "P" Then
            lstrFatorRh = "Positivo"
        ElseIf snpPessoa("FatorRh").Value = "N" Then
            lstrFatorRh = "Negativo"
        End If

        ' Race/colour codes are compared as strings against the values listed here; any other
        ' value shows a single space. glbItemSelect is reused as scratch.
        If snpPessoa("cdRacaCor").Value = "2" Then
            glbItemSelect = "Branca"
        ElseIf snpPessoa("cdRacaCor").Value = "4" Then
            glbItemSelect = "Preta"
        ElseIf snpPessoa("cdRacaCor").Value = "6" Then
            glbItemSelect = "Amarela"
        ElseIf snpPessoa("cdRacaCor").Value = "8" Then
            glbItemSelect = "Parda"
        ElseIf snpPessoa("cdRacaCor").Value = "0" Then
            glbItemSelect = "Indígena"
        ElseIf snpPessoa("cdRacaCor").Value = "9" Then
            glbItemSelect = "Não Informado"
        Else
            glbItemSelect = " "
        End If

        lstDadosPessoa.AddItem("       Tipo Sanguíneo: " & snpPessoa("TipoSanguineo").Value & " Fator RH :" & lstrFatorRh, -1)
        lstDadosPessoa.AddItem("                 Raça/Cor: " & glbItemSelect, -1)
        lstDadosPessoa.AddItem(" ", -1)
        lstDadosPessoa.AddItem("DOCUMENTOS", -1)
        lstDadosPessoa.AddItem(" ", -1)
        ' CPF is padded to 11 digits; example: 1234567890 is shown as 01234567890.
        lstDadosPessoa.AddItem("                           CPF: " & Format6(snpPessoa("nrCPF").Value, "00000000000", 0, 0), -1)
        lstDadosPessoa.AddItem("               PIS/PASEP: " & snpPessoa("NrPis").Value & " Data PIS: " & snpPessoa("DtCadastroPisPasep").Value, -1)
        lstDadosPessoa.AddItem("            Identidade nr.: " & snpPessoa("NrIdentidade").Value, -1)
        lstDadosPessoa.AddItem("       Orgão identidade: " & snpPessoa("NmOrgaoIdentidade").Value, -1)
        lstDadosPessoa.AddItem("                          Sigla: " & snpPessoa("sgEstadoIdentidade").Value, -1)
        lstDadosPessoa.AddItem("         Data expedição: " & snpPessoa("DtExpedicaoIdentidade").Value, -1)
        lstDadosPessoa.AddItem("                    CTPS nr.: " & snpPessoa("NrCarteiraProf").Value & " Série: " & snpPessoa("nrseriecarteiraprof").Value & " UF: " & snpPessoa("sgEstadoCarteira").Value, -1)
        lstDadosPessoa.AddItem("         Data expedição: " & snpPessoa("DtExpedicaoCartProf").Value, -1)
        lstDadosPessoa.AddItem("      Nr. Título eleitoral: " & snpPessoa("NrTituloEleitoral").Value & " Zona: " & snpPessoa("NrZonaEleitoral").Value & " Seção: " & snpPessoa("NrSecaoEleitoral").Value, -1)

        ' The UF text is looked up only when both country and UF are filled; otherwise it is
        ' blank.
        If Not IsNullOrEmpty(snpPessoa("cdPaisCartEleitor").Value) And _
          Not IsNullOrEmpty(snpPessoa("cdUFCartEleitor").Value) Then

            glbItemSelect = ProcuraUF(snpPessoa("cdPaisCartEleitor").Value, snpPessoa("cdUFCartEleitor").Value)
            lstr = supRetiraRetorno()

            dsUfTituloEleitor = lstr

        Else

            dsUfTituloEleitor = ""

        End If

        If Not IsNullOrEmpty(snpPessoa("dtEmissaoEleitoral").Value) Then
            lstDadosPessoa.AddItem("            Data Emissão: " & snpPessoa("dtEmissaoEleitoral").Value, -1)
        Else
            lstDadosPessoa.AddItem("            Data Emissão:  ", -1)
        End If

        If Not IsNullOrEmpty(snpPessoa("cdPaisCartEleitor").Value) And _
        Not IsNullOrEmpty(snpPessoa("cdUFCartEleitor").Value) And _
        Not IsNullOrEmpty(snpPessoa("cdCidadeEleitoral").Value) Then

            ' The city name is cut to its first 7 characters; a 12-letter name shows only its
            ' first 7 letters.
            lstDadosPessoa.AddItem("               Cidade: " & Mid$(modGPLIB.LeituraMunicipio(snpPessoa("cdPaisCartEleitor").Value, snpPessoa("cdUFCartEleitor").Value, snpPessoa("cdCidadeEleitoral").Value), 1, 7) & " UF: " & dsUfTituloEleitor, -1)

        Else

            lstDadosPessoa.AddItem("               Cidade:   UF: " & dsUfTituloEleitor, -1)

        End If

        lstDadosPessoa.AddItem("   Carteira Habilitação: " & snpPessoa("NrCarteiraHabilitacao").Value & " Validade: " & snpPessoa("DtValidadeHabilitacao").Value, -1)
        lstDadosPessoa.AddItem("            Data Emissão: " & snpPessoa("dtEmissaoCartHabilitacao").Value, -1)
        lstDadosPessoa.AddItem("    Nr. Cart Reservista: " & snpPessoa("NrCarteiraReservista").Value & " Série: " & snpPessoa("nrSerieCartReservista").Value & " Categoria: " & snpPessoa("CategoriaReservista").Value, -1)

        If Not IsNullOrEmpty(snpPessoa("cdPaisCartReservista").Value) And _
            Not IsNullOrEmpty(snpPessoa("cdUFCartReservista").Value) Then

            glbItemSelect = ProcuraUF(snpPessoa("cdPaisCartReservista").Value, snpPessoa("cdUFCartReservista").Value)
            lstr = supRetiraRetorno()

            dsUfCartReservista = lstr

        Else

            dsUfCartReservista = ""

        End If

        If Not IsNullOrEmpty(snpPessoa("dtEmissaoCartReservista").Value) Then
            lstDadosPessoa.AddItem("            Data Emissão: " & snpPessoa("dtEmissaoCartReservista").Value, -1)
        Else
            lstDadosPessoa.AddItem("            Data Emissão: ", -1)
        End If

        If Not IsNullOrEmpty(snpPessoa("cdPaisCartReservista").Value) And _
           Not IsNullOrEmpty(snpPessoa("cdUFCartReservista").Value) And _
           Not IsNullOrEmpty(snpPessoa("cdCidadeCartReservista").Value) Then

            lstDadosPessoa.AddItem("               Cidade: " & Mid$(modGPLIB.LeituraMunicipio(snpPessoa("cdPaisCartReservista").Value, snpPessoa("cdUFCartReservista").Value, snpPessoa("cdCidadeCartReservista").Value), 1, 7) & " UF: " & dsUfCartReservista, -1)

        Else

            lstDadosPessoa.AddItem("               Cidade:   UF: " & dsUfCartReservista, -1)

        End If


        lstDadosPessoa.AddItem(" ", -1)

        lstDadosPessoa.AddItem("ENDEREÇO", -1)

        lstDadosPessoa.AddItem(" ", -1)

        ' A logradouro code of 0 selects the free-text address in EnderecoPessoa. Any other code
        ' reads PosicaoLogradouro by country, UF, municipality, street and segment, which supplies
        ' street type, district and CEP.
        If snpPessoa("cdLogradouro").Value = 0 Then

            lstr = String.Format("SELECT * 
                         FROM EnderecoPessoa 
                        WHERE CdPessoa = {0}", loccdPessoa)

            If Not supCreateRecordset(lstr,
                            TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPessoaFoneRecado) Then

                Exit Sub

            End If


            If Not snpPessoaFoneRecado.EOF() Then

                lstDadosPessoa.AddItem("                  Endereço: " & snpPessoaFoneRecado("DsEndereco").Value & " Nº " & snpPessoa("NrEndereco").Value, -1)
                lstDadosPessoa.AddItem("                      Cidade: " & modGPLIB.LeituraMunicipio(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value), -1)
                lstDadosPessoa.AddItem("                        Bairro: " & modGPLIB.ProcuraBairro(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoaFoneRecado("cdBairro").Value), -1)
                lstDadosPessoa.AddItem("                           Cep: " & snpPessoaFoneRecado("cdCep").Value, -1)

            End If

            snpPessoaFoneRecado.Close()

        Else


            lstr = String.Format("SELECT * 
                         FROM PosicaoLogradouro 
                        WHERE cdPais       = {0} 
                          AND cdUF         = {1} 
                          AND cdMunicipio  = {2} 
                          AND CdLogradouro = {3} 
                          AND NrSegmento   = {4}", snpPessoa("cdPais").Value, snpPessoa("cdUF").Value,
                          snpPessoa("cdMunicipio").Value, snpPessoa("cdLogradouro").Value, snpPessoa("nrSegmento").Value)

            If Not supCreateRecordset(lstr,
                           TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPessoaFoneRecado) Then

                Exit Sub

            End If

            If Not snpPessoaFoneRecado.EOF() Then
                lstDadosPessoa.AddItem("                  Endereço: " & RTrim(modGPLIB.ProcuraTpLogradouro(snpPessoaFoneRecado("CdTipoLogradouro").Value)) & " " & RTrim(modGPLIB.ProcuraLogradouro(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoa("cdLogradouro").Value)) & " Nº " & snpPessoa("NrEndereco").Value, -1)
                lstDadosPessoa.AddItem("                      Cidade: " & modGPLIB.LeituraMunicipio(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value), -1)
                lstDadosPessoa.AddItem("                        Bairro: " & modGPLIB.ProcuraBairro(snpPessoa("cdPais").Value, snpPessoa("cdUF").Value, snpPessoa("cdMunicipio").Value, snpPessoaFoneRecado("cdBairro").Value), -1)
                lstDadosPessoa.AddItem("                           Cep: " & snpPessoaFoneRecado("cdCep").Value, -1)
            End If

            snpPessoaFoneRecado.Close()

        End If

        lstDadosPessoa.AddItem("          Compl. Lograd.: " & snpPessoa("DsComplLogradouro").Value, -1)

        lstDadosPessoa.AddItem("                    Telefone: " & snpPessoa("NrDDD").Value & " " & snpPessoa("NrFone").Value, -1)

        lstDadosPessoa.AddItem("        Telefone Celular: " & If(Trim(snpPessoa("nrCelular").Value) <> "", snpPessoa("NrDDD").Value & " " & snpPessoa("nrCelular").Value, " "), -1)

        lstDadosPessoa.AddItem("       Telefone Recado: " & snpPessoa("nrTelefoneRecado").Value, -1)
        lstDadosPessoa.AddItem("        E-mail Comercial: " & snpPessoa("email").Value, -1)
        lstDadosPessoa.AddItem("           E-mail Pessoal: " & snpPessoa("EmailPessoal").Value, -1)

        lstDadosPessoa.AddItem(" ", -1)

        lstDadosPessoa.AddItem("FORMAÇÃO", -1)

        lstDadosPessoa.AddItem(" ", -1)

        ' ProcuraEventoOcorrencia returns text in which the part before the first "@" is the
        ' education description; a result "X@Y" keeps X.
        glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao, procuraInstrucaoPessoa(snpPessoa("cdPessoa").Value))
        If Trim(glbItemSelect & "") <> "" Then glbItemSelect = Mid(glbItemSelect, 1, InStr(glbItemSelect, "@") - 1)

        lstr = String.Format("SELECT * 
                     FROM EventoFuncional 
                    WHERE cdPessoa = {0} 
                      AND cdEvento = {1}", snpPessoa("cdPessoa").Value, glbcdEventoInstrucao)

        If Not supCreateRecordset(lstr,
                              TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, par_snp) Then

            Exit Sub

        End If

        ' Both globals start at "0". When the person has an education event, they take its
        ' occurrence and level; a level above 0 then reads the level descriptions, concatenated
        ' with a leading space each, and shown on a line indented 17 spaces.
        glbParametro1 = "0"
        glbParametro = "0"

        If Not par_snp.EOF Then
            glbParametro = par_snp("cdOcorrencia").Value
            glbParametro1 = par_snp("cdNivel").Value
        End If

        par_snp.Close()

        If glbParametro1 > 0 Then

            lstr = String.Format("SELECT * 
                         FROM EventoOcorrenciaNivel  
                        WHERE cdEvento     = {0}
                          AND cdOcorrencia = {1}
                          AND cdNivel      = {2}", glbcdEventoInstrucao, Val(glbParametro), Val(glbParametro1))

            glbParametro1 = ""

            If Not supCreateRecordset(lstr,
                                TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, par_snp) Then

                Exit Sub

            End If

            While Not par_snp.EOF
                glbParametro1 = glbParametro1 & " " & par_snp("dsNivel").Value

                par_snp.MoveNext()
            End While

            par_snp.Close()

        Else

            glbParametro1 = ""

        End If

        lstDadosPessoa.AddItem("          Grau Instrução: " & glbItemSelect, -1)

        If Trim(glbParametro1) <> "" Then lstDadosPessoa.AddItem(Space(17) & glbParametro1, -1)

        ' Lists the person's other events whose Evento.inNaturezaEvento is "P", excluding the
        ' education event, ordered by event, occurrence and date. Each prints "event: occurrence",
        ' plus an indented level description when one is found.
        lstr = String.Format("SELECT EventoFuncional.*, dsEvento, dsOcorrencia 
                     FROM EventoFuncional, Evento , EventoOcorrencia  
                    WHERE EventoFuncional.cdEvento     = Evento.cdEvento
                      AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia
                      AND Evento.cdEvento              = EventoOcorrencia.cdEvento
                      AND EventoFuncional.cdPessoa     = {0}
                      AND EventoFuncional.cdEvento    <> {1}
                      AND Evento.inNaturezaEvento      = ""P""
                 ORDER BY EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia;", snpPessoa("cdPessoa").Value, glbcdEventoInstrucao)


        If Not supCreateRecordset(lstr,
                              TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWk) Then

            Exit Sub

        End If

        If Not snpWk.EOF() Then

            snpWk.MoveFirst()

            While Not snpWk.EOF

                ' Reset for every row, so a level description from the previous event is never
                ' repeated.
                glbParametro = ""

                If snpWk("cdNivel").Value > 0 Then

                    lstr = String.Format("SELECT * 
                                 FROM EventoOcorrenciaNivel
                                WHERE cdEvento     = {0}
                                  AND cdOcorrencia = {1}
                                  AND cdNivel      = {2}", snpWk("cdEvento").Value, snpWk("cdOcorrencia").Value, snpWk("cdNivel").Value)

                    If Not supCreateRecordset(lstr,
                                   TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, par_snp) Then

                        Exit Sub

                    End If


                    If Not par_snp.EOF Then

                        glbParametro = par_snp("dsNivel").Value

                    End If

                End If

                lstDadosPessoa.AddItem(" " & Trim(snpWk("dsEvento").Value) & ": " & snpWk("dsOcorrencia").Value, -1)

                If glbParametro <> "" Then

                    lstDadosPessoa.AddItem("   " & glbParametro, -1)

                End If

                snpWk.MoveNext()

            End While

        End If

        snpWk.Close()
        par_snp.Close()

        ' -------------------- Início Dados Para Estrangeiro --------------------
        If Not IsNullOrZero(snpPessoa("DtAnoChegada").Value) Then
            lstDadosPessoa.AddItem(" ", -1)
            lstDadosPessoa.AddItem("ESTRANGEIRO", -1)
            lstDadosPessoa.AddItem(" ", -1)
            lstDadosPessoa.AddItem("            Ano Chegada: " & snpPessoa("DtAnoChegada").Value, -1)
            lstDadosPessoa.AddItem("           Nr. Identidade: " & snpPessoa("NrIdentidadeEstrangeiro").Value, -1)
            lstDadosPessoa.AddItem("           Data Validade: " & snpPessoa("DtValidadeIdentEstrang").Value, -1)
            lstDadosPessoa.AddItem("                          Visto: " & snpPessoa("TpVistoEstrangeiro").Value, -1)
            lstDadosPessoa.AddItem("                         CTPS: " & snpPessoa("NrCartProfEstrangeiro").Value & " Série: " & snpPessoa("NrSerieCartProfEstrang").Value, -1)
            lstDadosPessoa.AddItem("             Data  Exped.: " & snpPessoa("DtExpedCartProfEstrang").Value & " Validade: " & snpPessoa("DtValidadeCartProfEstrang").Value, -1)
        End If
        ' -------------------- Final Dados Para Estrangeiro -----------------------

    End Sub

    ''' <summary>
    ''' Same listing as MostraDadosPessoa, but for the dependent person in lstDadosDependente; it
    ''' also fills txtNmDependente and the dependent photo. It returns at once when loccdPessoaDep
    ''' is 0 or negative. There is no On Error Resume Next here, so errors propagate to the caller's
    ''' Try block.
    ''' </summary>
    Private Sub MostraDadosPessoaDep()

        Dim lstr As String

        Dim snpPessoaFone As DAORecordset
        Dim snpPessoaFoneRecado As DAORecordset
        Dim snpWk As DAORecordset
        Dim par_snp As DAORecordset

        If loccdPessoaDep <= 0 Then
            Exit Sub
        End If

        lstr = String.Format("SELECT * 
                         FROM Pessoa 
                        WHERE cdPessoa = {0}", loccdPessoaDep)

        If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPessoaDep) Then
            Exit Sub
        End If

        ' A Dependente row pointing to a Pessoa that no longer exists shows this message and
        ' stops.
        If snpPessoaDep.EOF Then
            supSMsgBox("Dependente foi excluido.", vbExclamation)
            snpPessoaDep.Close()
            Exit Sub
        End If

        txtNmDependente.Text = snpPessoaDep("NmPessoa").Value
        Dim lstrvulto As String = ""
        Dim lstrFatorRh As String = ""


        lstrvulto = FotoLer(loccdPessoaDep)

        If supAmbienteDesktop() Then


            CObj(imgDependente).Picture = LoadPicture6(lstrvulto, Nothing, Nothing, Nothing, Nothing)

            If CObj(imgDependente).Picture Is Nothing Then
                CObj(imgDependente).Picture = CObj(ImageVulto).Picture
            End If

        End If
        lstDadosDependente.Clear()

        lstDadosDependente.AddItem(snpPessoaDep("NmPessoa").Value, -1)
        lstDadosDependente.AddItem("PESSOAL", -1)
        lstDadosDependente.AddItem(" ", -1)
        lstDadosDependente.AddItem("                      Código: " & snpPessoaDep("cdPessoa").Value, -1)
        lstDadosDependente.AddItem("                         Sexo: " & snpPessoaDep("tpSexo").Value, -1)

        ' As in the holder listing, only the third supRetiraRetorno value is kept as the UF for
        ' the birth city.
        glbItemSelect = ProcuraUF(snpPessoaDep("cdPaisNascimento").Value, snpPessoaDep("SgEstadoNascimento").Value)
        lstr = supRetiraRetorno()
        lstr = supRetiraRetorno()
        lstr = supRetiraRetorno()

        lstDadosDependente.AddItem("   Cidade nascimento: " & LeituraMunicipio(snpPessoaDep("cdPaisNascimento").Value, Val(lstr), snpPessoaDep("cdCidadeNascimento").Value), -1)
        lstDadosDependente.AddItem("      Data Nascimento: " & snpPessoaDep("DtNascimento").Value, -1)


        lstDadosDependente.AddItem("          Nacionalidade: " & LeituraNacionalidade(snpPessoaDep("cdNacionalidade").Value), -1)
        lstDadosDependente.AddItem("                  Nome pai: " & snpPessoaDep("nmPai").Value, -1)
        lstDadosDependente.AddItem("                Nome mãe: " & snpPessoaDep("nmMae").Value, -1)

        If snpPessoaDep("FatorRh").Value = "P" Then
            lstrFatorRh = "Positivo"
        ElseIf snpPessoaDep("FatorRh").Value = "N" Then
            lstrFatorRh = "Negativo"
        End If

        If snpPessoaDep("cdRacaCor").Value = "2" Then
            glbItemSelect = "Branca"
        ElseIf snpPessoaDep("cdRacaCor").Value = "4" Then
            glbItemSelect = "Preta"
        ElseIf snpPessoaDep("cdRacaCor").Value = "6" Then
            glbItemSelect = "Amarela"
        ElseIf snpPessoaDep("cdRacaCor").Value = "8" Then
            glbItemSelect = "Parda"
        ElseIf snpPessoaDep("cdRacaCor").Value = "0" Then
            glbItemSelect = "Indígena"
        ElseIf snpPessoaDep("cdRacaCor").Value = "9" Then
            glbItemSelect = "Não Informado"
        Else
            glbItemSelect = " "
        End If


        lstDadosDependente.AddItem("       Tipo Sanguíneo: " & snpPessoaDep("TipoSanguineo").Value & " Fator RH :" & lstrFatorRh, -1)
        lstDadosDependente.AddItem("                 Raça/Cor: " & glbItemSelect, -1)

        lstDadosDependente.AddItem(" ", -1)
        lstDadosDependente.AddItem("DOCUMENTOS", -1)
        lstDadosDependente.AddItem(" ", -1)
        lstDadosDependente.AddItem("                           CPF: " & Format6(snpPessoaDep("nrCPF").Value, "00000000000", 0, 0), -1)
        lstDadosDependente.AddItem("               PIS/PASEP: " & snpPessoaDep("NrPis").Value & " Data PIS: " & snpPessoaDep("DtCadastroPisPasep").Value, -1)
        lstDadosDependente.AddItem("            Identidade nr.: " & snpPessoaDep("NrIdentidade").Value, -1)
        lstDadosDependente.AddItem("       Orgão identidade: " & snpPessoaDep("NmOrgaoIdentidade").Value, -1)
        lstDadosDependente.AddItem("                          Sigla: " & snpPessoaDep("sgEstadoIdentidade").Value, -1)
        lstDadosDependente.AddItem("         Data expedição: " & snpPessoaDep("DtExpedicaoIdentidade").Value, -1)

        lstDadosDependente.AddItem("                    CTPS nr.: " & snpPessoaDep("NrCarteiraProf").Value & " Série: " & snpPessoaDep("nrseriecarteiraprof").Value & " UF: " & snpPessoaDep("sgEstadoCarteira").Value, -1)
        lstDadosDependente.AddItem("         Data expedição: " & snpPessoaDep("DtExpedicaoCartProf").Value, -1)

        lstDadosDependente.AddItem("      Nr. Título eleitoral: " & snpPessoaDep("NrTituloEleitoral").Value & " Zona: " & snpPessoaDep("NrZonaEleitoral").Value & " Seção: " & snpPessoaDep("NrSecaoEleitoral").Value, -1)

        ' UF text for the electoral title, blank unless both country and UF are filled; it
        ' overwrites the value left by the holder listing.
        If Not IsNullOrEmpty(snpPessoaDep("cdPaisCartEleitor").Value) And _
          Not IsNullOrEmpty(snpPessoaDep("cdUFCartEleitor").Value) Then

            glbItemSelect = ProcuraUF(snpPessoaDep("cdPaisCartEleitor").Value, snpPessoaDep("cdUFCartEleitor").Value)
            lstr = supRetiraRetorno()

            dsUfTituloEleitor = lstr

        Else

            dsUfTituloEleitor = ""

        End If

        If Not IsNullOrEmpty(snpPessoaDep("dtEmissaoEleitoral").Value) Then
            lstDadosDependente.AddItem("            Data Emissão: " & snpPessoaDep("dtEmissaoEleitoral").Value, -1)
        Else
            lstDadosDependente.AddItem("            Data Emissão:  ", -1)
        End If

        If Not IsNullOrEmpty(snpPessoaDep("cdPaisCartEleitor").Value) And _
        Not IsNullOrEmpty(snpPessoaDep("cdUFCartEleitor").Value) And _
        Not IsNullOrEmpty(snpPessoaDep("cdCidadeEleitoral").Value) Then

            lstDadosDependente.AddItem("               Cidade: " & Mid$(modGPLIB.LeituraMunicipio(snpPessoaDep("cdPaisCartEleitor").Value, snpPessoaDep("cdUFCartEleitor").Value, snpPessoaDep("cdCidadeEleitoral").Value), 1, 7) & " UF: " & dsUfTituloEleitor, -1)

        Else

            lstDadosDependente.AddItem("               Cidade:   UF: " & dsUfTituloEleitor, -1)

        End If

        lstDadosDependente.AddItem("   Carteira Habilitação: " & snpPessoaDep("NrCarteiraHabilitacao").Value & " Validade: " & snpPessoaDep("DtValidadeHabilitacao").Value, -1)
        lstDadosDependente.AddItem("            Data Emissão: " & snpPessoaDep("dtEmissaoCartHabilitacao").Value, -1)

        lstDadosDependente.AddItem("    Nr. Cart Reservista: " & snpPessoaDep("NrCarteiraReservista").Value & " Série: " & snpPessoaDep("nrSerieCartReservista").Value & " Categoria: " & snpPessoaDep("CategoriaReservista").Value, -1)

        If Not IsNullOrEmpty(snpPessoaDep("cdPaisCartReservista").Value) And _
            Not IsNullOrEmpty(snpPessoaDep("cdUFCartReservista").Value) Then

            glbItemSelect = ProcuraUF(snpPessoaDep("cdPaisCartReservista").Value, snpPessoaDep("cdUFCartReservista").Value)
            lstr = supRetiraRetorno()

            dsUfCartReservista = lstr

        Else

            dsUfCartReservista = ""

        End If


        If Not IsNullOrEmpty(snpPessoaDep("dtEmissaoCartReservista").Value) Then
            lstDadosDependente.AddItem("            Data Emissão: " & snpPessoaDep("dtEmissaoCartReservista").Value, -1)
        Else
            lstDadosDependente.AddItem("            Data Emissão: ", -1)
        End If

        If Not IsNullOrEmpty(snpPessoaDep("cdPaisCartReservista").Value) And _
           Not IsNullOrEmpty(snpPessoaDep("cdUFCartReservista").Value) And _
           Not IsNullOrEmpty(snpPessoaDep("cdCidadeCartReservista").Value) Then

            lstDadosDependente.AddItem("               Cidade: " & Mid$(LeituraMunicipio(snpPessoaDep("cdPaisCartReservista").Value, snpPessoaDep("cdUFCartReservista").Value, snpPessoaDep("cdCidadeCartReservista").Value), 1, 7) & " UF: " & dsUfCartReservista, -1)

        Else

            lstDadosDependente.AddItem("               Cidade:   UF: " & dsUfCartReservista, -1)

        End If


        lstDadosDependente.AddItem(" ", -1)

        lstDadosDependente.AddItem("ENDEREÇO", -1)

        lstDadosDependente.AddItem(" ", -1)



        ' Same address rule as the holder listing: logradouro 0 uses the free-text address, any
        ' other code uses PosicaoLogradouro.
        If snpPessoaDep("cdLogradouro").Value = 0 Then

            lstr = String.Format("SELECT * 
                         FROM EnderecoPessoa 
                        WHERE CdPessoa = {0}", loccdPessoa)

            If Not supCreateRecordset(lstr,
                            TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPessoaFone) Then

                Exit Sub

            End If


            If Not snpPessoaFone.EOF() Then

                lstDadosDependente.AddItem("                  Endereço: " & snpPessoaFone("DsEndereco").Value & " Nº " & snpPessoaDep("NrEndereco").Value, -1)
                lstDadosDependente.AddItem("                      Cidade: " & modGPLIB.LeituraMunicipio(snpPessoaDep("cdPais").Value, snpPessoaDep("cdUF").Value, snpPessoaDep("cdMunicipio").Value), -1)
                lstDadosDependente.AddItem("                        Bairro: " & modGPLIB.ProcuraBairro(snpPessoaDep("cdPais").Value, snpPessoaDep("cdUF").Value, snpPessoaDep("cdMunicipio").Value, snpPessoaFone("cdBairro").Value), -1)
                lstDadosDependente.AddItem("                           Cep: " & snpPessoaFone("cdCep").Value, -1)

            End If

            snpPessoaFone.Close()

        Else


            lstr = String.Format("SELECT * 
                         FROM PosicaoLogradouro 
                        WHERE cdPais       = {0} 
                          And cdUF         = {1} 
                          AND cdMunicipio  = {2}
                          AND CdLogradouro = {3} 
                          AND NrSegmento   = {4}", snpPessoaDep("cdPais").Value, snpPessoaDep("cdUF").Value,
                          snpPessoaDep("cdMunicipio").Value, snpPessoaDep("cdLogradouro").Value, snpPessoaDep("nrSegmento").Value)

            If Not supCreateRecordset(lstr,
                           TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPessoaFoneRecado) Then

                Exit Sub

            End If

            If Not snpPessoaFoneRecado.EOF() Then
                lstDadosDependente.AddItem("                  Endereço: " & RTrim(modGPLIB.ProcuraTpLogradouro(snpPessoaFoneRecado("CdTipoLogradouro").Value)) & " " & RTrim(modGPLIB.ProcuraLogradouro(snpPessoaDep("cdPais").Value, snpPessoaDep("cdUF").Value, snpPessoaDep("cdMunicipio").Value, snpPessoaDep("cdLogradouro").Value)) & " Nº " & snpPessoaDep("NrEndereco").Value, -1)
                lstDadosDependente.AddItem("                      Cidade: " & modGPLIB.LeituraMunicipio(snpPessoaDep("cdPais").Value, snpPessoaDep("cdUF").Value, snpPessoaDep("cdMunicipio").Value), -1)
                lstDadosDependente.AddItem("                        Bairro: " & modGPLIB.ProcuraBairro(snpPessoaDep("cdPais").Value, snpPessoaDep("cdUF").Value, snpPessoaDep("cdMunicipio").Value, snpPessoaFoneRecado("cdBairro").Value), -1)
                lstDadosDependente.AddItem("                           Cep: " & snpPessoaFoneRecado("cdCep").Value, -1)
            End If

            snpPessoaFoneRecado.Close()

        End If

        lstDadosDependente.AddItem("          Compl. Lograd.: " & snpPessoaDep("DsComplLogradouro").Value, -1)
        lstDadosDependente.AddItem("                    Telefone: " & snpPessoaDep("NrDDD").Value & " " & snpPessoaDep("NrFone").Value, -1)
        lstDadosDependente.AddItem("        Telefone Celular: " & If(Trim(snpPessoaDep("nrCelular").Value) <> "", snpPessoaDep("NrDDD").Value & " " & snpPessoaDep("nrCelular").Value, " "), -1)

        lstDadosDependente.AddItem("       Telefone Recado: " & snpPessoaDep("nrTelefoneRecado").Value, -1)
        lstDadosDependente.AddItem("        E-mail Comercial: " & snpPessoaDep("email").Value, -1)
        lstDadosDependente.AddItem("           E-mail Pessoal: " & snpPessoaDep("EmailPessoal").Value, -1)

        lstDadosDependente.AddItem(" ", -1)

        lstDadosDependente.AddItem("FORMAÇÃO", -1)

        lstDadosDependente.AddItem(" ", -1)


        ' The education text is cut at the first "@", as in the holder listing.
        glbItemSelect = ProcuraEventoOcorrencia(glbcdEventoInstrucao, procuraInstrucaoPessoa(snpPessoaDep("cdPessoa").Value))
        If Trim(glbItemSelect & "") <> "" Then glbItemSelect = Mid(glbItemSelect, 1, InStr(glbItemSelect, "@") - 1)

        lstr = String.Format("SELECT * 
                    FROM EventoFuncional 
                   WHERE cdPessoa = {0} 
                     AND cdEvento = {1}", snpPessoaDep("cdPessoa").Value, glbcdEventoInstrucao)

        If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, par_snp) Then Exit Sub

        glbParametro1 = "0"
        glbParametro = "0"

        If Not par_snp.EOF Then
            glbParametro = par_snp("cdOcorrencia").Value
            glbParametro1 = par_snp("cdNivel").Value
        End If

        par_snp.Close()

        ' A level above 0 adds the concatenated level descriptions on their own indented line.
        If glbParametro1 > 0 Then

            lstr = String.Format("SELECT * 
                         FROM EventoOcorrenciaNivel
                        WHERE cdEvento     = {0}
                          AND cdOcorrencia = {1}
                          AND cdNivel      = {2}", glbcdEventoInstrucao, Val(glbParametro), Val(glbParametro1))

            glbParametro1 = ""

            If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, par_snp) Then

                Exit Sub

            End If

            While Not par_snp.EOF
                glbParametro1 = glbParametro1 & " " & par_snp("dsNivel").Value

                par_snp.MoveNext()
            End While

            par_snp.Close()

        Else

            glbParametro1 = ""

        End If

        lstDadosDependente.AddItem("          Grau Instrução: " & glbItemSelect, -1)
        If Trim(glbParametro1) <> "" Then lstDadosDependente.AddItem(Space(17) & glbParametro1, -1)

        ' Same event query as for the holder, keyed by the dependent person's code.
        lstr = String.Format("SELECT  EventoFuncional.*, dsEvento, dsOcorrencia 
                     FROM EventoFuncional, Evento , EventoOcorrencia  
                    WHERE EventoFuncional.cdEvento     = Evento.cdEvento
                      AND EventoFuncional.cdOcorrencia = EventoOcorrencia.cdOcorrencia
                      AND Evento.cdEvento              = EventoOcorrencia.cdEvento
                      AND EventoFuncional.cdPessoa     = {0}
                      AND EventoFuncional.cdEvento     <> {1}
                      AND Evento.inNaturezaEvento      = ""P""
                 ORDER BY EventoFuncional.cdEvento, EventoFuncional.cdOcorrencia, dtEventoOcorrencia;", snpPessoaDep("cdPessoa").Value, glbcdEventoInstrucao)


        If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWk) Then Exit Sub


        If Not snpWk.EOF() Then

            snpWk.MoveFirst()

            While Not snpWk.EOF

                ' Reset per row so an earlier level description is not carried to the next event.
                glbParametro = ""

                If snpWk("cdNivel").Value > 0 Then

                    lstr = String.Format("SELECT * 
                                 FROM EventoOcorrenciaNivel
                                WHERE cdEvento      = {0}
                                  AND  cdOcorrencia = {1}
                                  AND  cdNivel      = {2}", snpWk("cdEvento").Value, snpWk("cdOcorrencia").Value, snpWk("cdNivel").Value)

                    If Not supCreateRecordset(lstr, TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, par_snp) Then

                        Exit Sub

                    End If

                    If Not par_snp.EOF Then

                        glbParametro = par_snp("dsNivel").Value

                    End If

                End If

                lstDadosDependente.AddItem(" " & Trim(snpWk("dsEvento").Value) & ": " & snpWk("dsOcorrencia").Value, -1)

                If glbParametro <> "" Then

                    lstDadosDependente.AddItem("   " & glbParametro, -1)

                End If

                snpWk.MoveNext()

            End While

        End If

        snpWk.Close()

        par_snp.Close()

        ' -------------------- Início Dados Para Estrangeiro --------------------
        If Not IsNullOrZero(snpPessoaDep("DtAnoChegada").Value) Then
            lstDadosDependente.AddItem(" ", -1)
            lstDadosDependente.AddItem("ESTRANGEIRO", -1)
            lstDadosDependente.AddItem(" ", -1)
            lstDadosDependente.AddItem("            Ano Chegada: " & snpPessoaDep("DtAnoChegada").Value, -1)
            lstDadosDependente.AddItem("           Nr. Identidade: " & snpPessoaDep("NrIdentidadeEstrangeiro").Value, -1)
            lstDadosDependente.AddItem("           Data Validade: " & snpPessoaDep("DtValidadeIdentEstrang").Value, -1)
            lstDadosDependente.AddItem("                          Visto: " & snpPessoaDep("TpVistoEstrangeiro").Value, -1)
            lstDadosDependente.AddItem("                         CTPS: " & snpPessoaDep("NrCartProfEstrangeiro").Value & " Série: " & snpPessoaDep("NrSerieCartProfEstrang").Value, -1)
            lstDadosDependente.AddItem("             Data  Exped.: " & snpPessoaDep("DtExpedCartProfEstrang").Value & " Validade: " & snpPessoaDep("DtValidadeCartProfEstrang").Value, -1)
        End If
        ' -------------------- Final Dados Para Estrangeiro -----------------------

    End Sub

    ''' <summary>
    ''' After generic validation it requires a holder name; an empty code shows a message and keeps
    ''' focus. Otherwise Leitura loads the row for that sequence, also filtered by loccdPessoaDep
    ''' when one is set. No match switches the next save to INSERT.
    ''' </summary>
    Public Sub mskCdDependente_Leave()

        Try

            If Not supValidaCampo(mskCdDependente) Then Exit Sub


            If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub

            If mskCdDependente.Text = "" Then

                supSMsgBox("Informe o Código do Dependente.", vbExclamation)
                supVoltaCampo(mskCdDependente)
                Exit Sub

            Else


                Leitura()


            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub mskcdGrauDependencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = 9 Then

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub



    ''' <summary>
    ''' Requires a dependent name first and re-enables the code and name fields so one can be
    ''' entered. A nonzero grau must exist in GrauDependencia, and a valid one enables Grava
    ''' according to permission. An empty or zero entry is normalised: example: "abc" gives Val 0,
    ''' the text becomes "0" and the label is cleared.
    ''' </summary>
    Public Sub mskcdGrauDependencia_Leave()

        Try

            If Not supValidaCampo(mskcdGrauDependencia) Then Exit Sub

            If Trim(txtNmDependente.Text) = "" Then
                supSMsgBox("Informe o Nome do Dependente.", vbExclamation)
                Label1_010.Enabled = True
                mskCdDependente.Enabled = True
                txtNmDependente.Enabled = True
                Exit Sub
            End If

            If mskcdGrauDependencia.Text <> "" And Not Val(mskcdGrauDependencia.Text) = 0 Then

                LeituraGrauDependencia()

                If lblDsGrauDependencia.Caption = "" Then
                    supSMsgBox("Relação de Dependência não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdGrauDependencia)
                    Exit Sub
                End If

                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            Else
                lblDsGrauDependencia.Caption = ""
                mskcdGrauDependencia.Text = "0"
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' An empty final date is accepted. Otherwise it must pass supValidaData and parse, and when a
    ''' start date exists it must not be earlier. Example: start 10/05/2021 and final 01/05/2021 is
    ''' rejected; equal dates pass because the test is strictly "less than".
    ''' </summary>
    Public Sub mskdtFinal_Leave()


        Try

            If Not supValidaCampo(mskdtFinal) Then Exit Sub

            If mskdtFinal.Text = "" Then
                Exit Sub
            End If

            If Not supValidaData(mskdtFinal, mskdtFinal) Then Exit Sub

            If Not IsDate6(mskdtFinal.Text) Then

                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskdtFinal)
                Exit Sub

            Else

                If mskdtInicio.Text = "" Then
                    Exit Sub
                Else
                    If CDate6(mskdtFinal.Text) < CDate6(mskdtInicio.Text) Then
                        supSMsgBox("Data Final não deve ser menor.", vbExclamation)
                        supVoltaCampo(mskdtFinal)
                    End If
                End If

            End If


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub


    ''' <summary>
    ''' Mirror of the final-date rule; on a conflict, focus goes to the final date, not to the start
    ''' date.
    ''' </summary>
    Public Sub mskdtInicio_Leave()

        Try

            If Not supValidaCampo(mskdtInicio) Then Exit Sub

            If mskdtInicio.Text = "" Then
                Exit Sub
            End If

            If Not supValidaData(mskdtInicio, mskdtInicio) Then Exit Sub

            If Not IsDate6(mskdtInicio.Text) Then

                supSMsgBox("Data inválida.", vbExclamation)
                supVoltaCampo(mskdtInicio)
                Exit Sub

            Else

                If mskdtFinal.Text = "" Then
                    Exit Sub
                Else
                    If CDate6(mskdtFinal.Text) < CDate6(mskdtInicio.Text) Then
                        supSMsgBox("Data Final não deve ser menor.", vbExclamation)
                        supVoltaCampo(mskdtFinal)
                    End If
                End If

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the dtAdmissao of the person's most recent Funcionario row with no dtRescisao, or ""
    ''' when there is none or the query fails.
    ''' </summary>
    Private Function ProcuraMatricula(ByVal PcdPessoa As Integer) As String

        Dim snpPesquisa As DAORecordset

        ProcuraMatricula = ""

        If Not supCreateRecordset(String.Format("SELECT * 
                         FROM Funcionario 
                        WHERE cdPessoa   = {0}
                          AND dtRescisao IS NULL
                     ORDER BY dtAdmissao DESC", PcdPessoa),
                     TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpPesquisa) Then

            Exit Function

        End If


        If Not snpPesquisa.EOF Then
            ProcuraMatricula = snpPesquisa("dtAdmissao").Value
        End If

        snpPesquisa.Close()


    End Function

    ''' <summary>
    ''' Proposes the next sequence as the holder's highest CdDependente plus 1, without filling
    ''' gaps. Example: codes 1, 2, 5 give 6. MAX returns a null row when the holder has no
    ''' dependents, which gives "1".
    ''' </summary>
    Private Sub sequencia()

        Dim snp As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT DISTINCT MAX(CdDependente) AS SqDependente 
                         FROM Dependente 
                        WHERE CdPessoa = {0}", loccdPessoa),
                        TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snp) Then

            Exit Sub

        End If

        If snp.EOF() Then

            mskCdDependente.Text = "1"
            snp.Close()

        Else

            If Not IsNull(snp("SqDependente").Value) Then

                mskCdDependente.Text = snp("SqDependente").Value + 1
                snp.Close()

            Else

                mskCdDependente.Text = "1"
                snp.Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs when a holder is chosen: it stores the code, proposes the next sequence and lists the
    ''' holder's data. With more than one dependent row and glbCdAtivo at 0, it opens the dependent
    ''' lookup automatically. Both branches then enable the dependent controls, lock the holder name
    ''' and focus the code field.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Dim snpDdependente As DAORecordset

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            loccdPessoa = SelecaoFuncionario.Codigo

            sequencia()

            MostraDadosPessoa()
            txtNmFuncionario.Enabled = True
            LabelPessoa_053.Enabled = True


            If Not supCreateRecordset(String.Format("SELECT * 
                             FROM Dependente 
                            WHERE cdPessoa = {0}", loccdPessoa),
                             TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpDdependente) Then

                Exit Sub

            End If

            If snpDdependente.RecordCount > 1 Then

                snpDdependente.Close()

                If glbCdAtivo = 0 Then
                    mskCdDependente_ButtonClick()
                End If

                habilitaDesabilitaBotoesDependente(True)

                txtNmFuncionario.Enabled = False
                LabelPessoa_053.Enabled = False
                supVoltaCampo(mskCdDependente)

            Else

                snpDdependente.Close()

                If Trim(txtNmDependente.Text) <> "" Then
                    supVoltaCampo(mskCdDependente)
                End If

                habilitaDesabilitaBotoesDependente(True)

                txtNmFuncionario.Enabled = False
                LabelPessoa_053.Enabled = False

                supVoltaCampo(mskCdDependente)

            End If

            If Trim(txtNmDependente.Text) <> "" Or Trim(txtNmFuncionario.Text) <> "" Then
                txtNmFuncionario.Enabled = False
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Cancels leaving the holder name when focus is going to the specific lookup button or when
    ''' the field fails validation.
    ''' </summary>
    Public Sub SelecaoFuncionario_NomeAntesLeave(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles SelecaoFuncionario.NomeAntesLeave

        If Form.ActiveControl6 Is CmdBotaoConsultaEspecifica Then

            e.Cancel = True
            Exit Sub

        End If

        If Not supValidaCampo(txtNmFuncionario) Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Entering the dependent name with a holder filled resets glbCdAtivo.
    ''' </summary>
    Public Sub txtNmDependente_Enter()

        Try

            If Not supCampoPreenchido(txtNmFuncionario) Then Exit Sub

            glbCdAtivo = 0

        Catch ex As Exception

            supTrataErro(Err, Nothing)


        End Try


    End Sub

    ''' <summary>
    ''' Leaving the dependent name is cancelled when validation fails or the field is empty.
    ''' </summary>
    Public Sub SelecaoDependente_NomeAntesLeave(sender As Object, e As ComponentModel.CancelEventArgs) Handles SelecaoDependente.NomeAntesLeave

        If Not supValidaCampo(txtNmDependente) Then
            e.Cancel = True
        Else
            If Not supCampoPreenchido(txtNmDependente) Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when a dependent person is chosen. It rejects the holder as their own dependent and
    ''' lists the person's data. It rejects a person already linked to this holder under another
    ''' sequence, while the same sequence counts as editing that record. On success it locks the
    ''' name and opens tab 1. Example: person already at sequence 2, current code 3, is rejected;
    ''' with code 2 it is accepted.
    ''' </summary>
    Public Sub SelecaoDependente_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoDependente.AposSelecaoCompleta


        Try

            loccdPessoaDep = SelecaoDependente.Codigo

            habilitaDesabilitaBotoesDependente(False)

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' On rejection loccdPessoaDep keeps the holder's code, so sbbButtonBar_Grava refuses
            ' as well until another person is chosen.
            If SelecaoDependente.Codigo = SelecaoFuncionario.Codigo Then

                supSMsgBox("Pessoa não aceita como dependente por ser ela mesma.", vbExclamation)
                supVoltaCampo(txtNmDependente)
                glbCdAtivo = 0
                Exit Sub

            End If

            MostraDadosPessoaDep()

            If Not supCreateRecordset(String.Format("SELECT cdDependente 
                             FROM Dependente 
                            WHERE cdPessoaDependente = {0} 
                              AND cdpessoa           = {1}", SelecaoDependente.Codigo, SelecaoFuncionario.Codigo),
                             TipoDeConsultaSQL.Padrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, snpWk) Then

                Exit Sub

            End If

            If Not snpWk.EOF Then

                If snpWk("cdDependente").Value <> Val(mskCdDependente.Text) Then

                    snpWk.Close()

                    supSMsgBox("Dependente já cadastrado.", vbExclamation)
                    txtNmDependente.Enabled = True
                    supVoltaCampo(txtNmDependente)
                    glbCdAtivo = 0

                    Exit Sub

                End If

            End If

            snpWk.Close()

            txtNmDependente.Enabled = False


            TrocaTab(picTabs, 1)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Blocks any tab change while ValidaTab reports the form as invalid.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            If Not ValidaTab(Form, picTabs) Then
                Cancel = True
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
