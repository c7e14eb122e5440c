' Keeps the list of requesting organs for one bidding process in an in-memory container, one row
' per organ, with requisition, protocol and administrative-process data, and edits it through
' properties that act on the row under a shared cursor. Rows come from ORGAOPROCESSO (Inicializa),
' from INSCON_ORGAO (InicializaOrgaosPosHomologacao), from caller containers (InicializaPorTipo),
' or from expense and organ lookups. Each load copies the rows into glfDadosOriginais and rebuilds
' the distinct organ list. Property setters validate before writing and report the outcome through
' AlterouCampo, CampoValidacao and IndiceValidacao. DadosValidos checks the whole list, Grava
' rewrites the stored rows of the process named by IProcesso unless the rows came from
' InicializaPorTipo, and RetornaContainer returns either the saved or the original rows. Changing
' the administrative process or 1Doc module of a row refreshes its 1Doc key, after a warning when
' another process uses the same administrative process.
Option Explicit On

Imports System.Text
Imports Torravo.AS.Comum
Imports Torravo.AS.Comum.Viewmodel
Imports Torravo.AS.Comum.Service
Imports Torravo.LC.Resources
Imports System.Runtime.Serialization
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clsOrgaoProcesso
    Implements IOrgao
    ''' <summary>
    ''' glfDados holds the working rows. glfDadosOriginais is the copy made by CarregaDadosOriginais
    ''' at each load; RetornaContainer returns it before a save, and ValidainProcAdmPrincipal reads
    ''' it when asked to check stored data. glfOrgaosExistentes holds each distinct cdOrgaoReduzido
    ''' present at load time and is not refreshed by later edits.
    ''' </summary>
    Private glfDados, glfDadosOriginais, glfOrgaosExistentes As New clsContainer
    ''' <summary>
    ''' Expense rows (cdDespesa, dtAno) received by InicializaPorTipo; PossuiDespesaRelacionada and
    ''' ValidaOrgaoXDespesas read them.
    ''' </summary>
    Private glfDespesas As New clsContainer
    ''' <summary>
    ''' Set to False at the start of each setter and to True only after the value is written, so
    ''' after an assignment it tells the caller whether the value was accepted.
    ''' </summary>
    Private glfAlterouCampo As Boolean
    ''' <summary>
    ''' Name of the field whose validation failed in the last setter or DadosValidos call; Nothing
    ''' when nothing failed.
    ''' </summary>
    Private glfCampoValidacao As String = ""
    ''' <summary>
    ''' Row Index that the last failure refers to.
    ''' </summary>
    Private glfIndiceValidacao As Integer
    ''' <summary>
    ''' Passed to the fugValida checks. ValidainProcAdmPrincipal turns it off while it validates
    ''' stored data and then sets it back to True.
    ''' </summary>
    Private glfExibirMensagemValidacao As Boolean = True
    ''' <summary>
    ''' True after InicializaPorTipo. In that mode Grava writes nothing to the database and
    ''' DadosValidos also checks organs against the expenses.
    ''' </summary>
    Private glfInicializouPorTipo As Boolean
    ''' <summary>
    ''' Set by Grava; makes RetornaContainer return the working rows instead of the copy.
    ''' </summary>
    Private glfGravouDados As Boolean
    ''' <summary>
    ''' When True, the cdOrgaoReduzido setter and DadosValidos accept only codes present in
    ''' glfOrgaosExistentes.
    ''' </summary>
    Private glfSomenteOrgaoExistenteNaLista As Boolean
    ''' <summary>
    ''' When True, an organ that is the parent of other organs in the exercise year is rejected.
    ''' </summary>
    Private glfSomenteAnalitico As Boolean
    ''' <summary>
    ''' Supplies the process key and management unit used by Grava, Exclui and CarregaTodosOrgaos;
    ''' the row fields dtAnoProcesso, cdTipoProcesso and nrProcesso are not used for that.
    ''' </summary>
    Private glfIProcesso As IProcesso = New IProcessoClass

    Public WriteOnly Property SomenteAnalitico() As Boolean
        Set(value As Boolean)
            glfSomenteAnalitico = value
        End Set
    End Property

    Public WriteOnly Property SomenteOrgaoExistenteNaLista() As Boolean
        Set(value As Boolean)
            glfSomenteOrgaoExistenteNaLista = value
        End Set
    End Property

    ''' <summary>
    ''' Declares the field layout of glfDados and glfOrgaosExistentes. Numeric columns are stored as
    ''' doubles and read back through AsInteger. InicializaOrgaosPosHomologacao aliases its query
    ''' columns to these names so that it fills the same layout.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        With glfDados
            .AddField("dtAnoProcesso", enuContainerDataType.supDouble)
            .AddField("cdTipoProcesso", enuContainerDataType.supDouble)
            .AddField("nrProcesso", enuContainerDataType.supDouble)
            .AddField("cdOrgaoReduzido", enuContainerDataType.supDouble)
            .AddField("nrRequisicao", enuContainerDataType.supText)
            .AddField("nrProtocolo", enuContainerDataType.supText)
            .AddField("anProcAdm", enuContainerDataType.supDouble)
            .AddField("msProcAdm", enuContainerDataType.supDouble)
            .AddField("nrProcAdm", enuContainerDataType.supDouble)
            .AddField("dtAnoExercicio", enuContainerDataType.supDouble)
            .AddField("InProcAdmPrincipal", enuContainerDataType.supDouble)
            .AddField("NmOrgao", enuContainerDataType.supText)
            .AddField("ID_MODULO_1DOC", enuContainerDataType.supDouble)
            .AddField("CHAVE_1DOC", enuContainerDataType.supText)
        End With

        With glfOrgaosExistentes
            .AddField("cdOrgaoReduzido", enuContainerDataType.supDouble)
        End With
    End Sub

    ''' <summary>
    ''' Cursor moves act on glfDados. Every field property reads or writes the row under this
    ''' cursor, and several methods below walk all rows, so callers must reposition afterwards
    ''' unless the method restores Index itself.
    ''' </summary>
    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub Insert()
        glfDados.Insert()
    End Sub

    Public Sub Delete()
        glfDados.Delete()
    End Sub

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF()
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    ''' <summary>
    ''' Setting Index moves the shared cursor. ValidaNrRequisicao and the InProcAdmPrincipal setter
    ''' save it before their scans and restore it afterwards.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal vNewValue As Integer)
            glfDados.Index = vNewValue
        End Set
    End Property

    Public ReadOnly Property AlterouCampo() As Boolean
        Get
            AlterouCampo = glfAlterouCampo
        End Get
    End Property

    Public ReadOnly Property CampoValidacao() As String
        Get
            CampoValidacao = glfCampoValidacao
        End Get
    End Property

    Public ReadOnly Property IndiceValidacao() As Integer
        Get
            IndiceValidacao = glfIndiceValidacao
        End Get
    End Property

    Public Property ExibirMensagemValidacao() As Boolean
        Get
            ExibirMensagemValidacao = glfExibirMensagemValidacao
        End Get
        Set(value As Boolean)
            glfExibirMensagemValidacao = value
        End Set
    End Property

    Public ReadOnly Property InicializouPorTipo() As Boolean
        Get
            InicializouPorTipo = glfInicializouPorTipo
        End Get
    End Property

    Public Property DtAnoProcesso() As Short
        Get
            DtAnoProcesso = glfDados.FieldByName("dtAnoProcesso").AsInteger
        End Get
        Set(ByVal value As Short)
            ' Every setter follows this protocol: clear AlterouCampo and CampoValidacao, record
            ' the current Index, validate, write, then set AlterouCampo. A rejected value leaves
            ' the field unchanged and leaves AlterouCampo False.
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            glfDados.FieldByName("dtAnoProcesso").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property cdTipoProcesso() As Short
        Get
            cdTipoProcesso = glfDados.FieldByName("cdTipoProcesso").AsInteger
        End Get
        Set(ByVal value As Short)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            glfDados.FieldByName("cdTipoProcesso").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property NrProcesso() As Integer
        Get
            NrProcesso = glfDados.FieldByName("nrProcesso").AsInteger
        End Get
        Set(ByVal value As Integer)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            glfDados.FieldByName("nrProcesso").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property cdOrgaoReduzido() As Integer
        Get
            cdOrgaoReduzido = glfDados.FieldByName("cdOrgaoReduzido").AsInteger
        End Get
        Set(ByVal value As Integer)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            ' Validation follows the SomenteOrgaoExistenteNaLista switch. On rejection the row
            ' keeps its old code and CampoValidacao names the field.
            If Not ValidacdOrgaoReduzido(value, glfSomenteOrgaoExistenteNaLista) Then
                glfCampoValidacao = "cdOrgaoReduzido"
                Exit Property
            End If

            glfDados.FieldByName("cdOrgaoReduzido").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property NmOrgao() As String
        Get
            NmOrgao = glfDados.FieldByName("NmOrgao").AsString
        End Get
        Set(ByVal value As String)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            glfDados.FieldByName("NmOrgao").AsString = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property nrRequisicao() As String
        Get
            nrRequisicao = glfDados.FieldByName("nrRequisicao").AsString
        End Get
        Set(ByVal value As String)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            ' The new text is compared against every other row with the same exercise year and
            ' organ. Example: row 1 holds organ 10, year 2024, requisition "A"; setting "A" on row
            ' 2 with the same organ and year is rejected, and row 2 keeps its old text.
            If Not ValidaNrRequisicao(value) Then
                glfCampoValidacao = "nrRequisicao"
                Exit Property
            End If

            glfDados.FieldByName("nrRequisicao").AsString = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property nrProtocolo() As String
        Get
            nrProtocolo = glfDados.FieldByName("nrProtocolo").AsString
        End Get
        Set(ByVal value As String)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            glfDados.FieldByName("nrProtocolo").AsString = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property anProcAdm() As Short
        Get
            anProcAdm = glfDados.FieldByName("anProcAdm").AsInteger
        End Get
        Set(ByVal value As Short)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            ' The year is checked only when the administrative process has some data. With
            ' anProcAdm, msProcAdm and InProcAdmPrincipal all 0, the row is being cleared and the
            ' check is skipped.
            If value <> 0 Or msProcAdm <> 0 Or InProcAdmPrincipal <> 0 Then
                If Not fugValidaAno(value, ExibirMensagemValidacao) Then
                    glfCampoValidacao = "anProcAdm"
                    Exit Property
                End If
            End If

            ' When 1Doc is in use and a module is set, a changed year makes the stored key
            ' obsolete. The key is therefore fetched for the new year and the current number
            ' before the year is written.
            If glfDados.FieldByName("anProcAdm").AsInteger <> value AndAlso clsDocumentoDigital.UtilizaProcessoAdm1Doc AndAlso ID_MODULO_1DOC > 0 Then
                AtualizaChave1Doc(value, nrProcAdm, ID_MODULO_1DOC)
            End If

            glfDados.FieldByName("anProcAdm").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property msProcAdm() As Short
        Get
            msProcAdm = glfDados.FieldByName("msProcAdm").AsInteger
        End Get
        Set(ByVal value As Short)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            ' When the flag is non-zero, the left part is already True and converts to -1, so -1
            ' And -1 = -1 and the checks run. When the flag is 0, the result is 0 and nothing is
            ' checked. When glbPrefeitura.sgUF is "SC", the checks are skipped.
            If (value <> 0 Or anProcAdm <> 0 Or InProcAdmPrincipal <> 0) And InProcAdmPrincipal Then
                If glbPrefeitura.sgUF <> "SC" Then
                    ' The year is rechecked with the administrative-year rule before the month is
                    ' checked, and a year failure is reported under anProcAdm.
                    If Not fugValidaAnoAdm(anProcAdm, ExibirMensagemValidacao) Then
                        glfCampoValidacao = "anProcAdm"
                        Exit Property
                    End If
                    If Not fugValidaMes(value, ExibirMensagemValidacao) Then
                        glfCampoValidacao = "msProcAdm"
                        Exit Property
                    End If
                End If
            End If

            glfDados.FieldByName("msProcAdm").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    ''' <summary>
    ''' For each expense loaded by InicializaPorTipo, compares the expense's organ in DESPESA with
    ''' the organ of the current row. Returns True on the first match, and False when there are no
    ''' expenses or none match. Errors are shown and yield False.
    ''' </summary>
    Public Function PossuiDespesaRelacionada() As Boolean
        Try
            Dim vSQL As New StringBuilder("")

            If glfDespesas.Count = 0 Then
                PossuiDespesaRelacionada = False
                Exit Function
            End If

            glfDespesas.MoveFirst()

            While Not glfDespesas.EOF
                vSQL.Clear() : vSQL.Append(String.Format("SELECT cdOrgaoReduzido FROM DESPESA WHERE cdDespesa = {0} AND dtAno = {1}", glfDespesas.Fields("cdDespesa").AsInteger, glfDespesas.Fields("dtAno").AsInteger))

                If cdOrgaoReduzido = supValorSQL(vSQL.ToString, 0, glbDataBaseODBC, "cdOrgaoReduzido") Then
                    PossuiDespesaRelacionada = True
                    Exit Function
                End If

                glfDespesas.MoveNext()
            End While

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try
    End Function

    Public Property nrProcAdm() As Integer
        Get
            nrProcAdm = glfDados.FieldByName("nrProcAdm").AsInteger
        End Get
        Set(ByVal value As Integer)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            ' Uses the same gating as msProcAdm: only a principal row outside SC is checked, in
            ' the order year, month, number, and each failure names its own field.
            If (value <> 0 Or anProcAdm <> 0 Or msProcAdm <> 0 Or InProcAdmPrincipal <> 0) And InProcAdmPrincipal Then
                If glbPrefeitura.sgUF <> "SC" Then
                    If Not fugValidaAnoAdm(anProcAdm, ExibirMensagemValidacao) Then
                        glfCampoValidacao = "anProcAdm"
                        Exit Property
                    End If
                    If Not fugValidaMesAdm(msProcAdm, ExibirMensagemValidacao) Then
                        glfCampoValidacao = "msProcAdm"
                        Exit Property
                    End If
                    If Not fugValidaNrProcessoAdm(value, , ExibirMensagemValidacao) Then
                        glfCampoValidacao = "nrProcAdm"
                        Exit Property
                    End If
                End If
            End If

            ' Refreshes the 1Doc key with the current year and the new number before the write,
            ' for the same reason as in anProcAdm.
            If glfDados.FieldByName("nrProcAdm").AsInteger <> value AndAlso clsDocumentoDigital.UtilizaProcessoAdm1Doc AndAlso ID_MODULO_1DOC > 0 Then
                AtualizaChave1Doc(anProcAdm, value, ID_MODULO_1DOC)
            End If

            glfDados.FieldByName("nrProcAdm").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property dtAnoExercicio() As Short
        Get
            dtAnoExercicio = glfDados.FieldByName("dtAnoExercicio").AsInteger
        End Get
        Set(ByVal value As Short)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            glfDados.FieldByName("dtAnoExercicio").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property InProcAdmPrincipal() As Short
        Get
            InProcAdmPrincipal = glfDados.FieldByName("InProcAdmPrincipal").AsInteger
        End Get
        Set(ByVal value As Short)
            glfAlterouCampo = False
            glfCampoValidacao = Nothing
            glfIndiceValidacao = Index

            ' value is a Short, so it equals True only at -1. Setting 1 or 0 skips both the checks
            ' and the clearing of other rows.
            If value = True Then
                If glbPrefeitura.sgUF <> "SC" Then
                    If Not fugValidaAnoAdm(anProcAdm, ExibirMensagemValidacao) Then
                        glfCampoValidacao = "anProcAdm"
                        Exit Property
                    End If
                    If Not fugValidaMesAdm(msProcAdm, ExibirMensagemValidacao) Then
                        glfCampoValidacao = "msProcAdm"
                        Exit Property
                    End If
                    ' Here the number check receives True as its second argument, while the
                    ' nrProcAdm setter leaves that argument at its default.
                    If Not fugValidaNrProcessoAdm(nrProcAdm, True, ExibirMensagemValidacao) Then
                        glfCampoValidacao = "nrProcAdm"
                        Exit Property
                    End If
                End If

                ' Saves the cursor and exercise year, then walks every row and removes the
                ' principal flag from any other principal row of the same exercise year. After
                ' this setter, only the current row is principal for that year. Setting
                ' ID_MODULO_1DOC to 0 on those rows also clears their 1Doc key.
                Dim vIndice = Index
                Dim vAnoExercicio = dtAnoExercicio

                MoveFirst()

                While Not EOF

                    If Index <> vIndice AndAlso InProcAdmPrincipal = True AndAlso dtAnoExercicio = vAnoExercicio Then
                        ' This nested assignment runs the setter again with 0, which skips the
                        ' checks and the loop, and moves IndiceValidacao to that row.
                        InProcAdmPrincipal = 0
                        ID_MODULO_1DOC = 0
                        CHAVE_1DOC = String.Empty
                    End If

                    MoveNext()

                End While

                ' Restores the cursor so that the write below reaches the row being edited.
                Index = vIndice
            End If

            glfDados.FieldByName("InProcAdmPrincipal").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    Public Property ID_MODULO_1DOC() As Integer
        Get
            Return glfDados.FieldByName("ID_MODULO_1DOC").AsInteger
        End Get
        Set(ByVal value As Integer)
            ' Only AlterouCampo is reset here; CampoValidacao and IndiceValidacao keep whatever
            ' the previous setter left.
            glfAlterouCampo = False

            ' A positive module id applies to the principal row only. A new id fetches the 1Doc
            ' key for the row's current administrative year and number, while 0 or a negative id
            ' clears the key.
            If value > 0 Then

                If InProcAdmPrincipal <> True Then
                    LancaMsgInterrupcao("Somente pode ser selecionado o Módulo 1Doc para o Processo Administrativo Principal.")
                End If

                If glfDados.FieldByName("ID_MODULO_1DOC").AsInteger <> value Then
                    AtualizaChave1Doc(anProcAdm, nrProcAdm, value)
                End If
            Else
                CHAVE_1DOC = String.Empty
            End If

            glfDados.FieldByName("ID_MODULO_1DOC").AsInteger = value

            glfAlterouCampo = True
        End Set
    End Property

    ''' <summary>
    ''' Shows a progress window while it runs. ValidaModulo1Doc first warns about other processes
    ''' sharing the administrative process, then the key returned for the year, number and module
    ''' code (looked up from the id) is stored. A failure from the key service is reported through
    ''' LancaMsgInterrupcao with the service's message.
    ''' </summary>
    Private Sub AtualizaChave1Doc(anoProcessoAdministrativo As Short, numeroProcessoAdministrativo As Integer, idModulo1Doc As Integer)

        Using New frmASGenericProgress("Buscando Chave 1Doc...")

            ValidaModulo1Doc(anoProcessoAdministrativo, numeroProcessoAdministrativo, idModulo1Doc)

            Try
                CHAVE_1DOC = clsDocumentoDigital.RetornaChave1Doc(anoProcessoAdministrativo, numeroProcessoAdministrativo, clsModulo1DocRepository.RetornaCodigo(idModulo1Doc))

            Catch ex As Exception
                LancaMsgInterrupcao($"Não foi possível buscar a chave da 1Doc.{Environment.NewLine}{ex.Message}")
            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Finds other bidding processes that already use the same administrative year, number and 1Doc
    ''' module, both in ORGAOPROCESSO and in INSCON_ORGAO rows linked through
    ''' VW_PROCESSO_LICITATORIO; the outer join to the view adds the modality text. The current
    ''' row's process is excluded by requiring its year, type or number to differ.
    ''' </summary>
    Private Sub ValidaModulo1Doc(anoProcessoAdministrativo As Short, numeroProcessoAdministrativo As Integer, idModulo1Doc As Integer)

        Using qry = clsQuery.NewRaw

            qry.Append("SELECT DISTINCT PL.dtAnoProcesso")
            qry.Append("     , PL.DS_MODALIDADE")
            qry.Append("     , PL.nrProcesso")
            qry.Append("  FROM (SELECT OP.dtAnoProcesso")
            qry.Append("             , OP.cdTipoProcesso")
            qry.Append("             , OP.nrProcesso")
            qry.Append("             , OP.anProcAdm AS ANO_PROCESSO_ADMINISTRATIVO")
            qry.Append("             , OP.nrProcAdm AS NUMERO_PROCESSO_ADMINISTRATIVO")
            qry.Append("             , OP.ID_MODULO_1DOC")
            qry.Append("          FROM ORGAOPROCESSO OP")
            qry.Append("         UNION ALL")
            qry.Append("        SELECT PL.dtAnoProcesso")
            qry.Append("             , PL.cdTipoProcesso")
            qry.Append("             , PL.nrProcesso")
            qry.Append("             , IO.ANO_PROCESSO_ADMINISTRATIVO")
            qry.Append("             , IO.NUMERO_PROCESSO_ADMINISTRATIVO")
            qry.Append("             , IO.ID_MODULO_1DOC")
            qry.Append("          FROM INSCON_ORGAO IO")
            qry.Append("         INNER JOIN VW_PROCESSO_LICITATORIO PL")
            qry.Append("            ON PL.PKID = IO.ID_PROCESSOLICITATORIO) O")
            qry.Append(" INNER JOIN VW_PROCESSO_LICITATORIO PL")
            qry.Append("    ON PL.dtAnoProcesso = O.dtAnoProcesso")
            qry.Append("   AND PL.cdTipoProcesso = O.cdTipoProcesso")
            qry.Append("   AND PL.nrProcesso = O.nrProcesso")
            qry.Append($" WHERE O.ANO_PROCESSO_ADMINISTRATIVO = {anoProcessoAdministrativo}")
            qry.Append($"   AND O.NUMERO_PROCESSO_ADMINISTRATIVO = {numeroProcessoAdministrativo}")
            qry.Append($"   AND O.ID_MODULO_1DOC = {idModulo1Doc}")
            qry.Append($"   AND (O.dtAnoProcesso <> {DtAnoProcesso}")
            qry.Append($"        OR O.cdTipoProcesso <> {cdTipoProcesso}")
            qry.Append($"        OR O.nrProcesso <> {NrProcesso})")

            ' Rows map to clsProcessoValidacao through the DataMember column names.
            Dim resultado = qry.EnumeraSql(Of clsProcessoValidacao)().ToList

            ' AndAlso makes the grid dialog appear only when matches exist. Answering No calls
            ' LancaSilentAbort. Answering Yes lets the key lookup continue, so both processes are
            ' tied to the same administrative process.
            If resultado IsNot Nothing AndAlso
               resultado.Count > 0 AndAlso
               clsAlertaGridService.Show(enuTipoAlertaGrid.Informacao,
                                         $"Os processos licitários abaixo estão utilizando o mesmo processo administrativo.{Environment.NewLine}" +
                                         $"Prosseguindo os documentos de ambos os processos licitátorios serão vinculados ao mesmo processo {Environment.NewLine}" +
                                         $"administrativo na 1Doc.{Environment.NewLine}" +
                                         $"Deseja prosseguir?",
                                         resultado,
                                         "",
                                         "",
                                         "Modalidade",
                                         Nothing,
                                         0,
                                         enuBotaoFocoAlertaGrid.Sim,
                                         "") = DialogResult.No Then
                LancaSilentAbort()
            End If

        End Using
    End Sub

    ''' <summary>
    ''' Written directly, with no validation and no change to AlterouCampo. AtualizaChave1Doc fills
    ''' it, and it is cleared when the module is removed.
    ''' </summary>
    Public Property CHAVE_1DOC() As String
        Get
            Return glfDados.FieldByName("CHAVE_1DOC").AsString
        End Get
        Set(ByVal value As String)
            glfDados.FieldByName("CHAVE_1DOC").AsString = value
        End Set
    End Property

    ''' <summary>
    ''' Owner process. Grava and Exclui delete and insert by its keys, so it must point at the
    ''' process these rows belong to.
    ''' </summary>
    Public Property IProcesso() As IProcesso Implements IOrgao.IProcesso
        Get
            Return glfIProcesso
        End Get
        Set(value As IProcesso)
            glfIProcesso = value
        End Set
    End Property

    ''' <summary>
    ''' Returns this instance; the setter ignores the value it receives.
    ''' </summary>
    Public Property OrgaoProcesso() As clsOrgaoProcesso Implements IOrgao.OrgaoProcesso
        Get
            Return Me
        End Get
        Set(value As clsOrgaoProcesso)
        End Set
    End Property

    ''' <summary>
    ''' Replaces the rows with those stored in ORGAOPROCESSO for the given process key. The inner
    ''' join on ORGAO by code and exercise year adds NmOrgao and leaves out rows whose organ does
    ''' not exist in that year.
    ''' </summary>
    Public Sub Inicializa(pDtanoProcesso As Short, pCdTipoProcesso As Short, pnrProcesso As Integer)
        Dim vSQL As String

        glfDados.DeleteAll()
        vSQL = "         SELECT OP.*, O.NmOrgao"
        vSQL &= "  FROM ORGAOPROCESSO OP"
        vSQL &= " INNER JOIN ORGAO O "
        vSQL &= "    ON O.cdOrgaoReduzido = OP.cdOrgaoReduzido"
        vSQL &= "   AND O.dtAno = OP.dtAnoExercicio"
        vSQL &= " WHERE OP.dtAnoProcesso = " & pDtanoProcesso
        vSQL &= "   AND OP.cdTipoProcesso = " & pCdTipoProcesso
        vSQL &= "   AND OP.nrProcesso = " & pnrProcesso

        _inicializaOrgaoProcesso(vSQL)
    End Sub

    ''' <summary>
    ''' Shared final step of the database loads. After filling glfDados it copies the rows, rebuilds
    ''' the distinct organ list and clears both flags. Grava then writes to the database again, and
    ''' RetornaContainer returns the copy until a save.
    ''' </summary>
    Private Sub _inicializaOrgaoProcesso(pSql As String)
        glfDados.LoadFromSQL(pSql)

        CarregaDadosOriginais()

        AtualizaOrgaosExistentes()

        glfInicializouPorTipo = False
        glfGravouDados = False
    End Sub

    ''' <summary>
    ''' Loads the organ rows recorded in INSCON_ORGAO for the bidding process id, renaming the
    ''' columns to the container's field names; the organ's year becomes dtAnoExercicio.
    ''' </summary>
    Public Sub InicializaOrgaosPosHomologacao(pIdProcesso As Integer)
        Dim vSql As New StringBuilder

        vSql.AppendLine("SELECT IO.ANO_PROCESSO_ADMINISTRATIVO AS anProcAdm ")
        vSql.AppendLine("	, IO.MES_PROCESSO_ADMINISTRATIVO AS msProcAdm ")
        vSql.AppendLine("	, IO.NUMERO_PROCESSO_ADMINISTRATIVO AS nrProcAdm   ")
        vSql.AppendLine("	,PL.dtAnoProcesso ")
        vSql.AppendLine("	,PL.cdTipoProcesso ")
        vSql.AppendLine("	,PL.nrProcesso  ")
        vSql.AppendLine("	,O.cdOrgaoReduzido ")
        vSql.AppendLine("	,IO.NUMERO_REQUISICAO AS nrRequisicao")
        vSql.AppendLine("	,IO.NUMERO_PROTOCOLO AS nrProtocolo")
        vSql.AppendLine("	,O.dtAno AS dtAnoExercicio ")
        vSql.AppendLine("	,IO.FL_PROCESSO_ADMINISTRATIVO_PRINCIPAL AS InProcAdmPrincipal ")
        vSql.AppendLine("	,O.NmOrgao")
        vSql.AppendLine("  , IO.ID_MODULO_1DOC")
        vSql.AppendLine("  , IO.CHAVE_1DOC")
        vSql.AppendLine("FROM INSCON_ORGAO IO")
        vSql.AppendLine("INNER JOIN ORGAO O ON O.ID = IO.ID_ORGAO")
        vSql.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IO.ID_PROCESSOLICITATORIO")
        vSql.AppendLine(" WHERE ID_PROCESSOLICITATORIO = " & pIdProcesso)

        _inicializaOrgaoProcesso(vSql.ToString)

    End Sub

    ''' <summary>
    ''' Builds the rows from a caller's container instead of the database and stamps each copied row
    ''' with the given process key. It then copies the rows, keeps the expenses for later checks and
    ''' rebuilds the organ list. Setting the flag to True makes Grava skip the database and makes
    ''' DadosValidos check organs against the expenses.
    ''' </summary>
    Public Sub InicializaPorTipo(pardtAnoProcesso As Short, parcdTipoProcesso As Short, parNrProcesso As Integer, parOrgao As clsContainer, parDespesa As clsContainer)
        glfDados.DeleteAll()

        parOrgao.MoveFirst()
        While Not parOrgao.EOF
            glfDados.Insert()
            glfDados.LoadRecordFromContainer(parOrgao)
            glfDados.FieldByName("dtAnoProcesso").AsInteger = pardtAnoProcesso
            glfDados.FieldByName("cdTipoProcesso").AsInteger = parcdTipoProcesso
            glfDados.FieldByName("nrProcesso").AsInteger = parNrProcesso
            parOrgao.MoveNext()
        End While

        CarregaDadosOriginais()

        glfDespesas.LoadFromContainer(parDespesa)
        AtualizaOrgaosExistentes()

        glfInicializouPorTipo = True
        glfGravouDados = False
    End Sub

    ''' <summary>
    ''' Replaces the copy with the current rows. It is called after each load and is public, so
    ''' calling it makes the current rows what RetornaContainer returns until the next save.
    ''' </summary>
    Public Sub CarregaDadosOriginais()
        glfDadosOriginais.DeleteAll()
        glfDadosOriginais.LoadFromContainer(glfDados)
    End Sub

    ''' <summary>
    ''' Collects each distinct organ code of the rows; for example, codes 10, 12, 10 give 10 and 12.
    ''' It leaves the glfDados cursor at EOF.
    ''' </summary>
    Private Sub AtualizaOrgaosExistentes()
        glfOrgaosExistentes.DeleteAll()

        MoveFirst()
        While Not EOF
            If Not glfOrgaosExistentes.Locate("cdOrgaoReduzido", cdOrgaoReduzido) Then
                glfOrgaosExistentes.Insert()
                glfOrgaosExistentes.FieldByName("cdOrgaoReduzido").AsInteger = cdOrgaoReduzido
            End If
            MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Outside InicializaPorTipo mode, deletes every ORGAOPROCESSO row of the owner process and
    ''' inserts the current rows again, so the stored list matches the container. Trailing rows with
    ''' organ 0 are dropped first. In both modes it marks the data as saved and returns True.
    ''' </summary>
    Public Function Grava() As Boolean
        If Not glfInicializouPorTipo Then
            Using qry = clsQuery.NewRaw
                qry.Append("DELETE FROM OrgaoProcesso")
                qry.Append($" WHERE dtAnoProcesso = {glfIProcesso.dtAnoProcesso}")
                qry.Append($"   AND cdTipoProcesso = {glfIProcesso.cdTipoProcesso}")
                qry.Append($"   AND nrProcesso = {glfIProcesso.nrProcesso}")
                qry.Execute()
            End Using

            RemoveOrgaoVazio(glfDados)

            MoveFirst()
            While Not EOF
                ' The process key comes from IProcesso, not from the row fields, so rows copied
                ' from another process are saved under the owner process.
                clsOrgaoProcessoService.Insere(New clsOrgaoProcessoViewModel(glfIProcesso.dtAnoProcesso, glfIProcesso.cdTipoProcesso, glfIProcesso.nrProcesso, dtAnoExercicio, cdOrgaoReduzido, nrRequisicao, nrProtocolo, anProcAdm, msProcAdm, nrProcAdm, InProcAdmPrincipal, ID_MODULO_1DOC, CHAVE_1DOC))
                MoveNext()
            End While
        End If

        glfGravouDados = True

        Grava = True
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of the loaded organ codes, such as "10, 12", and opens the
    ''' generic lookup limited to those organs in the current row's exercise year. The chosen organ
    ''' is assigned through the cdOrgaoReduzido setter and validated there. The function returns
    ''' True whenever something was chosen; AlterouCampo tells whether the choice was accepted.
    ''' </summary>
    Public Function ConsultaOrgaosExistentes() As Boolean
        Dim vItemBusca, vOrgaoExistente As String

        vItemBusca = Nothing
        ConsultaOrgaosExistentes = False

        glfOrgaosExistentes.MoveFirst()
        While Not glfOrgaosExistentes.EOF
            ' vItemBusca starts as Nothing, which VB string comparison treats as equal to "", so
            ' the first code gets no leading comma.
            vItemBusca = vItemBusca & IIf(vItemBusca <> "", ", ", "") & glfOrgaosExistentes.FieldByName("cdOrgaoReduzido").AsInteger
            glfOrgaosExistentes.MoveNext()
        End While

        ' An empty list skips the lookup, and the function returns False.
        If vItemBusca <> Nothing Then

            ' The lookup's title, table, columns, widths and return field are set in shared
            ' globals before supConsultaTabela2 runs.
            glbTituloConsulta = "Órgão"
            glbNomeTabela = "Orgao"
            glbCampo = "cdOrgao cdOrgaoReduzido naOrgao"
            glbNomeColunas = "[Código] [Reduzido] [Órgão]"
            glbTamanhoColunas = "12 8 30"
            glbRetorno = "cdOrgaoReduzido"

            glbSQL = "         Select cdOrgao, cdOrgaoReduzido, naOrgao"
            glbSQL = glbSQL & "  FROM Orgao"
            glbSQL = glbSQL & " WHERE dtAno = " & dtAnoExercicio
            glbSQL = glbSQL & "   AND cdOrgaoReduzido in (" & vItemBusca & ")"
            glbSQL = glbSQL & " ORDER BY cdOrgao"

            glbConnect = glbDataBaseODBC.Connect

            ' The dialog width is forced only when the temporary property ConsultaBancoDados is
            ' null.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 8000
            End If
            supConsultaTabela2(, glbSQL)

            If glbItemSelect <> "" Then
                ' glbItemSelect is reset after reading the selection, so a later lookup starts
                ' with no selection.
                cdOrgaoReduzido = supRetiraRetorno()
                glbItemSelect = VB6VariantMethods.Null6
                ConsultaOrgaosExistentes = True
            End If

        End If
    End Function

    ''' <summary>
    ''' Tells whether the code was among the organs present at the last load; rows added later are
    ''' not included.
    ''' </summary>
    Public Function OrgaoExisteNaLista(parcdOrgaoReduzido As Integer)
        OrgaoExisteNaLista = glfOrgaosExistentes.Locate("cdOrgaoReduzido", parcdOrgaoReduzido)
    End Function

    ''' <summary>
    ''' Ensures a principal administrative process exists; SC with type 1 needs none. Otherwise it
    ''' looks for a row flagged -1 among the current rows or, with parValidarDadosAtuais False, in
    ''' the copy. If none is flagged and there is exactly one row, that row is marked principal
    ''' automatically. For stored-data checks this happens without messages and is saved with Grava.
    ''' </summary>
    Public Function ValidainProcAdmPrincipal(parcdTipoProcesso As Short, Optional parValidarDadosAtuais As Boolean = True) As Boolean
        ValidainProcAdmPrincipal = False

        If glbPrefeitura.sgUF = "SC" And parcdTipoProcesso = 1 Then
            ValidainProcAdmPrincipal = True
        Else
            If parValidarDadosAtuais Then
                MoveFirst()
                While Not EOF
                    If InProcAdmPrincipal = True Then
                        ValidainProcAdmPrincipal = True
                        Exit Function
                    End If
                    MoveNext()
                End While
            Else
                glfDadosOriginais.MoveFirst()
                While Not glfDadosOriginais.EOF
                    If glfDadosOriginais.FieldByName("InProcAdmPrincipal").AsInteger = True Then
                        ValidainProcAdmPrincipal = True
                        Exit Function
                    End If
                    glfDadosOriginais.MoveNext()
                End While
            End If

            ' Count is the number of working rows, even when the copy was the one scanned.
            If Count = 1 Then
                Index = 1
                ' Messages follow parValidarDadosAtuais during the automatic marking and are then
                ' switched back on unconditionally.
                ExibirMensagemValidacao = parValidarDadosAtuais
                InProcAdmPrincipal = True
                ExibirMensagemValidacao = True

                ' AlterouCampo is True only if the setter's checks passed, so a failed check
                ' leaves the function returning False.
                If AlterouCampo Then
                    ValidainProcAdmPrincipal = True
                    If Not parValidarDadosAtuais Then
                        Grava()
                    End If
                End If
            Else
                ' A count of 0 also reaches this branch, so an empty list gets the same
                ' mandatory-selection message.
                If parValidarDadosAtuais Then
                    supSMsgBox("Atenção. É obrigatório selecionar qual é o Processo Administrativo Principal.", vbExclamation)
                    glfCampoValidacao = "InProcAdmPrincipal"
                    glfIndiceValidacao = Index
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks that no other row with the same exercise year and organ already has this requisition
    ''' text. It saves the cursor and the current row's year and organ, scans every row, and
    ''' restores Index on both exits, which lets DadosValidos call it from inside its own row loop.
    ''' </summary>
    Private Function ValidaNrRequisicao(parNrRequisicao As String, Optional parSomenteAnteriores As Boolean = False) As Boolean
        Dim vIndiceBase As Integer
        Dim vOrgaoReduzido As Integer
        Dim vAnoExercicio As Short

        vIndiceBase = Index
        vAnoExercicio = dtAnoExercicio
        vOrgaoReduzido = cdOrgaoReduzido

        ValidaNrRequisicao = True

        MoveFirst()
        While Not EOF
            If IndiceValido(vIndiceBase, Index, parSomenteAnteriores) AndAlso
                dtAnoExercicio = vAnoExercicio And
                cdOrgaoReduzido = vOrgaoReduzido And
                nrRequisicao = parNrRequisicao Then
                supSMsgBox("Solicitação já cadastrada para esse processo.", vbExclamation)
                Index = vIndiceBase
                Return False
            End If
            MoveNext()
        End While

        Index = vIndiceBase
    End Function

    ''' <summary>
    ''' Chooses which rows take part. With parSomenteAnteriores, only indices below the original are
    ''' compared (base 3 compares indices below 3); otherwise every index except the original is
    ''' compared. DadosValidos uses the first form, so each duplicate pair is reported once, at its
    ''' later row.
    ''' </summary>
    Private Function IndiceValido(parIndiceOriginal As Integer, parIndiceAtual As Integer, parSomenteAnteriores As Boolean)
        If parSomenteAnteriores Then
            Return parIndiceAtual < parIndiceOriginal
        Else
            Return parIndiceAtual <> parIndiceOriginal
        End If
    End Function

    ''' <summary>
    ''' Runs its checks in order: non-zero code, presence in the loaded list when requested, the
    ''' analytic rule, a name found for the current row's exercise year, and the user's permission
    ''' on the organ. The first failure returns False, and every check except the permission one
    ''' shows its own message. An exception is shown and also yields False.
    ''' </summary>
    Private Function ValidacdOrgaoReduzido(parcdOrgaoReduzido As Integer, Optional parSomenteOrgaoExistenteNaLista As Boolean = True) As Boolean
        Try
            If parcdOrgaoReduzido = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Return False
            End If

            If parSomenteOrgaoExistenteNaLista Then
                If Not OrgaoExisteNaLista(parcdOrgaoReduzido) Then
                    supSMsgBox("Somente podem ser utilizados Órgãos vinculados as Despesas do Processo.", vbExclamation)
                    Return False
                End If
            End If

            If Not ValdiaOrgaoSomenteAnalitico(parcdOrgaoReduzido) Then
                Return False
            End If

            ' The name lookup uses dtAnoExercicio of the row under the cursor, so that field must
            ' be set before the code, as CarregaOrgaosDespesas and CarregaTodosOrgaos do.
            If ProcuraNmOrgao(parcdOrgaoReduzido, dtAnoExercicio) = "" Then
                supSMsgBox("Órgão não cadastrado.", vbExclamation)

                Return False
            End If

            If Not UsuarioPossuiPermissaoAcessoOrgao(parcdOrgaoReduzido, dtAnoExercicio, glbCdUsuario, , ) Then
                Return False
            End If

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try
    End Function

    ''' <summary>
    ''' Applies only when SomenteAnalitico is on. Counts the organs of the exercise year whose
    ''' parent is the given organ; any child causes rejection. For example, a code with two child
    ''' units gives qt 2 and is rejected, while an organ without children gives 0 and passes.
    ''' </summary>
    Private Function ValdiaOrgaoSomenteAnalitico(pCdOrgaoreduzido As Integer) As Boolean
        Try
            If Not glfSomenteAnalitico Then
                Return True
            End If

            Dim vSQL As New StringBuilder("")

            vSQL.AppendLine("SELECT count(cdOrgao) as qt")
            vSQL.AppendLine("  FROM ORGAO ")
            vSQL.AppendLine($"  WHERE dtAno = {dtAnoExercicio}")
            vSQL.AppendLine("    AND cdOrgaoPai = (SELECT cdOrgao ")
            vSQL.AppendLine("                        FROM ORGAO ")
            vSQL.AppendLine($"                      WHERE dtAno = {dtAnoExercicio}")
            vSQL.AppendLine($"                        AND cdOrgaoReduzido = {pCdOrgaoreduzido})")

            If supValorSQL(vSQL.ToString, 0, glbDataBaseODBC, "qt") > 0 Then
                supSMsgBox("Deverá ser selecionado uma Unidade.", vbExclamation)
                Return False
            End If

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try
    End Function

    ''' <summary>
    ''' For each expense from InicializaPorTipo, reads its DESPESA row and requires that some
    ''' non-zero organ in the working rows equals the expense's organ. The first expense without a
    ''' matching row stops the check with a message naming that expense and returns False.
    ''' </summary>
    Private Function ValidaOrgaoXDespesas() As Boolean
        Dim vDespesaOk As Boolean
        Dim vrs As DAORecordset

        ValidaOrgaoXDespesas = True

        glfDespesas.MoveFirst()
        While Not glfDespesas.EOF
            glbSQL = "         SELECT * "
            glbSQL = glbSQL & "  FROM Despesa "
            glbSQL = glbSQL & " WHERE cdDespesa = " & glfDespesas.FieldByName("cdDespesa").AsInteger
            glbSQL = glbSQL & "   And dtAno = " & glfDespesas.FieldByName("dtAno").AsInteger
            If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, vrs) Then
                Exit Function
            End If

            If Not vrs.EOF Then
                vDespesaOk = False
                MoveFirst()
                While Not EOF
                    If cdOrgaoReduzido <> 0 AndAlso vrs("cdOrgaoReduzido").Value = cdOrgaoReduzido Then
                        vDespesaOk = True
                        Exit While
                    End If
                    MoveNext()
                End While
            End If
            vrs.Close()

            If Not vDespesaOk Then
                supSMsgBox("A Despesa número " & glfDespesas.FieldByName("cdDespesa").AsInteger & vbCr & "não está cadastrada para nenhum órgão solicitante.", vbExclamation)
                ValidaOrgaoXDespesas = False
                Exit Function
            End If

            glfDespesas.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Kept as an older entry point. Nothing converts to False, so the principal-process check is
    ''' skipped.
    ''' </summary>
    <Obsolete>
    Public Function DadosValidos(parcdTipoProcesso As Short) As Boolean
        Return DadosValidos(parcdTipoProcesso, Nothing)
    End Function

    ''' <summary>
    ''' Validates the whole list. It drops trailing empty organ rows and optionally requires a
    ''' principal administrative process. It then checks each row's organ and compares its
    ''' requisition against earlier rows, and in InicializaPorTipo mode checks that every expense
    ''' has a requesting organ. The first failure sets CampoValidacao and IndiceValidacao and
    ''' returns False; an exception is shown and returns False.
    ''' </summary>
    Public Function DadosValidos(parcdTipoProcesso As Short, parValidaProcAdmPrincipal As Boolean) As Boolean
        Try
            Dim vCont As New clsContainer

            RemoveOrgaoVazio(glfDados)

            ' -- valida o processo administrativo principal
            If parValidaProcAdmPrincipal AndAlso Not ValidainProcAdmPrincipal(parcdTipoProcesso) Then
                Return False
            End If

            MoveFirst()
            While Not EOF
                If Not ValidacdOrgaoReduzido(cdOrgaoReduzido, glfSomenteOrgaoExistenteNaLista) Then
                    glfCampoValidacao = "cdOrgaoReduzido"
                    glfIndiceValidacao = Index
                    Return False
                End If

                If Not ValidaNrRequisicao(nrRequisicao, True) Then
                    glfCampoValidacao = "nrRequisicao"
                    glfIndiceValidacao = Index
                    Return False
                End If

                MoveNext()
            End While

            ' An expense failure is reported on row index 1 under the organ field.
            If glfInicializouPorTipo And Not ValidaOrgaoXDespesas() Then
                glfCampoValidacao = "cdOrgaoReduzido"
                glfIndiceValidacao = 1
                Return False
            End If

            Return True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
        End Try
    End Function

    ''' <summary>
    ''' Reloads the rows for the given process from the database, replacing any current rows.
    ''' Returns the year and number of the first principal row; both outputs stay 0 when no row is
    ''' flagged. The cursor is left on that row, or at EOF.
    ''' </summary>
    Public Sub PreencheProcessoAdministrativoPrincipal(pardtAnoProcesso As Short, parcdTipoProcesso As Short, parNrProcesso As Integer, ByRef paranProcAdm As Short, ByRef parnrProcAdm As Integer)
        paranProcAdm = 0
        parnrProcAdm = 0

        Inicializa(pardtAnoProcesso, parcdTipoProcesso, parNrProcesso)

        MoveFirst()
        While Not EOF

            If InProcAdmPrincipal = True Then
                paranProcAdm = anProcAdm
                parnrProcAdm = nrProcAdm
                Exit Sub
            End If

            MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Before a save, returns the copy from the last load unless current data is requested; after
    ''' Grava, returns the working rows. Trailing empty organ rows are removed from the chosen
    ''' container first.
    ''' </summary>
    Public Function RetornaContainer(Optional parDadoAtuais As Boolean = False) As clsContainer

        Dim vContainer As clsContainer

        If glfGravouDados Or parDadoAtuais Then
            vContainer = glfDados
        Else
            vContainer = glfDadosOriginais
        End If

        RemoveOrgaoVazio(vContainer)

        Return vContainer
    End Function

    ''' <summary>
    ''' Deletes rows from the end backwards while their organ code is 0 and stops at the first
    ''' non-zero code, so only trailing empty rows are removed: codes 10, 0, 12, 0, 0 become 10, 0,
    ''' 12.
    ''' </summary>
    Private Sub RemoveOrgaoVazio(parContainer As clsContainer)
        parContainer.MoveLast()

        While Not parContainer.EOF
            If parContainer.FieldByName("cdOrgaoReduzido").AsInteger <> 0 Then
                Exit While
            End If

            parContainer.Delete()
            parContainer.MovePrevious()
        End While
    End Sub

    ''' <summary>
    ''' Fills the working rows from another container without refreshing the copy or the organ list.
    ''' </summary>
    Public Sub LoadFromContainer(pContainer As SULibrary.clsContainer)
        glfDados.LoadFromContainer(pContainer)
    End Sub

    Public Sub DeleteAll()
        glfDados.DeleteAll()
    End Sub

    ''' <summary>
    ''' Replaces the target process's organ rows with copies of these rows, assigning through the
    ''' target's setters so each value is validated there. The 1Doc module and key are not copied.
    ''' It also switches off the list restriction on this object, and that setting remains after the
    ''' call.
    ''' </summary>
    Public Sub funCopiaOrgaos(ByRef parProcesso As clsProcessoLicitatorio)
        parProcesso.Orgao.OrgaoProcesso.DeleteAll()

        If Count <> 0 Then
            MoveFirst()

            glfSomenteOrgaoExistenteNaLista = False
            While Not EOF
                parProcesso.Orgao.OrgaoProcesso.Insert()
                ' The exercise year is assigned first because the target's organ validation looks
                ' up the name and permission by it.
                parProcesso.Orgao.OrgaoProcesso.dtAnoExercicio = dtAnoExercicio
                parProcesso.Orgao.OrgaoProcesso.cdOrgaoReduzido = cdOrgaoReduzido
                parProcesso.Orgao.OrgaoProcesso.nrRequisicao = nrRequisicao
                parProcesso.Orgao.OrgaoProcesso.nrProtocolo = nrProtocolo
                parProcesso.Orgao.OrgaoProcesso.anProcAdm = anProcAdm
                parProcesso.Orgao.OrgaoProcesso.msProcAdm = msProcAdm
                parProcesso.Orgao.OrgaoProcesso.nrProcAdm = nrProcAdm
                ' The principal flag is copied after the administrative fields, so its setter
                ' validates values already present and removes the flag from other target rows of
                ' the same exercise year.
                parProcesso.Orgao.OrgaoProcesso.InProcAdmPrincipal = InProcAdmPrincipal
                parProcesso.Orgao.OrgaoProcesso.NmOrgao = NmOrgao

                MoveNext()
            End While
        End If
    End Sub

    ''' <summary>
    ''' Declares the container fields before any load.
    ''' </summary>
    Public Sub New()
        Me.Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Deletes every stored row of the owner process. Returns whether supCreateRecordset reported a
    ''' non-zero result, and returns False after showing an exception.
    ''' </summary>
    Public Function Exclui() As Boolean
        Dim vSql As String

        Try
            vSql = ""
            vSql = vSql & " DELETE FROM OrgaoProcesso"
            vSql = vSql & " WHERE dtAnoProcesso = " & glfIProcesso.dtAnoProcesso
            vSql = vSql & " AND cdTipoProcesso = " & glfIProcesso.cdTipoProcesso
            vSql = vSql & " AND nrProcesso = " & glfIProcesso.nrProcesso

            Return supCreateRecordset(vSql, 0, glbDatabase, glbDataBaseODBC, adOpenStatic, glbPlataforma) <> 0

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each expense, finds its organ with ProcuracdOrgaoDespesa for the year and management
    ''' unit, and adds a row for that organ if it is not in the list yet; existing rows are kept. A
    ''' new row gets the year before the code, then the organ name and empty requisition, protocol
    ''' and administrative data.
    ''' </summary>
    Public Sub CarregaOrgaosDespesas(processoDespesa As SULibrary.clsContainer, pDtAno As Short, pCdUnidadeGestora As Short)
        Try
            Dim cdOrgao As Integer

            processoDespesa.MoveFirst()
            While Not processoDespesa.EOF
                cdOrgao = ProcuracdOrgaoDespesa(pDtAno, processoDespesa.FieldByName("cdDespesa").AsInteger, funRetornaTipoUG(pDtAno, Val(pCdUnidadeGestora)), pCdUnidadeGestora)

                ' vInsere becomes True when the organ is already present, and in that case no row
                ' is added.
                Dim vInsere As Boolean = False
                glfDados.MoveFirst()
                While Not glfDados.EOF
                    If cdOrgaoReduzido = cdOrgao Then
                        vInsere = True
                        Exit While
                    End If

                    glfDados.MoveNext()
                End While
                If Not vInsere Then
                    Insert()
                    dtAnoExercicio = pDtAno
                    cdOrgaoReduzido = cdOrgao
                    NmOrgao = ProcuraNmOrgao(cdOrgao, pDtAno)
                    nrRequisicao = ""
                    nrProtocolo = ""
                    anProcAdm = 0
                    msProcAdm = 0
                    nrProcAdm = 0
                    InProcAdmPrincipal = 0
                End If

                processoDespesa.MoveNext()
            End While
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the expense's organ, looked up only through management units the current user may
    ''' use (InPossuiPermissao = -1). When the unit type is not 1, the expense must also belong to
    ''' the given unit. Returns 0 when nothing is found or the query cannot be opened.
    ''' </summary>
    Private Function ProcuracdOrgaoDespesa(pdtAnoDespesa As Short, pcdDespesa As Integer, parTpUG As Short, parcdUnidadeGestora As Short) As Integer
        Dim vSql As String
        Dim vrs As DAORecordset

        Try
            ProcuracdOrgaoDespesa = 0

            vSql = "SELECT cdOrgaoReduzido FROM DESPESA "
            vSql &= " INNER JOIN PERMISSAOUSUARIOxUG"
            vSql &= " ON DESPESA.cdUnidadeGestora = PERMISSAOUSUARIOxUG.cdUnidadeGestora"
            vSql &= " AND PERMISSAOUSUARIOxUG.cdUsuario = " & glbCdUsuario
            vSql &= " AND PERMISSAOUSUARIOxUG.InPossuiPermissao = -1"
            vSql &= " WHERE DESPESA.dtAno = " & pdtAnoDespesa
            vSql &= " AND DESPESA.cdDespesa = " & pcdDespesa
            If parTpUG <> 1 Then
                vSql = vSql & " AND DESPESA.cdUnidadeGestora = " & parcdUnidadeGestora
            End If

            If Not supCreateRecordset(vSql, , glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, vrs) Then
                Exit Function
            End If

            If vrs.RecordCount > 0 Then
                ProcuracdOrgaoDespesa = vrs("cdOrgaoReduzido").Value
            End If
            vrs.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the list from the organs of the process year returned by the subMontaSqlOrgao
    ''' query. An organ is added when its NrNivel is "A" or it has no child organs, and codes
    ''' already added are skipped. Each new row gets the year, code, name and empty requisition and
    ''' protocol.
    ''' </summary>
    Public Sub CarregaTodosOrgaos()
        Dim vrs, vrsc, vrsD As DAORecordset
        Dim vnrNivel As Short
        Dim vIncluir As Boolean

        Try
            vIncluir = True

            glfDados.DeleteAll()

            glbSQL = "SELECT MAX(NRNIVEL) AS TOP1 FROM ORGAO WHERE dtAno = " & glfIProcesso.dtAnoProcesso
            If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, vrs) Then
                Exit Sub
            End If
            If Not vrs.EOF Then
                vnrNivel = vrs("TOP1").Value
            End If
            vrs.Close()

            ' The query opened next is read from glbSQL after this call.
            subMontaSqlOrgao(glfIProcesso.dtAnoProcesso, glfIProcesso.cdUnidadeGestora, , )
            If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, vrsc) Then
                Exit Sub
            End If
            If vrsc.EOF Then
                vrsc.Close()
                supSMsgBox("Não há Órgãos cadastrados.", vbExclamation)
                Exit Sub
            End If

            While Not vrsc.EOF
                ' Organs not marked "A" are checked for children, and one with children is skipped
                ' by jumping to ProximoOrgao. glbSQL can be overwritten here because vrsc is
                ' already open.
                If vrsc("NrNivel").Value <> "A" Then
                    ' Single quotes in cdOrgao are doubled so the value can sit inside a text
                    ' literal.
                    glbSQL = "SELECT * FROM Orgao WHERE cdOrgaoPai = '" & Replace(vrsc("cdOrgao").Value & "", "'", "''") & "'"
                    glbSQL &= " AND dtAno = " & glfIProcesso.dtAnoProcesso

                    If Not supCreateRecordset(glbSQL, , glbDatabase, glbDataBaseODBC, adOpenForwardOnly, glbPlataforma, vrsD) Then
                        Exit Sub
                    End If
                    If Not vrsD.EOF Then
                        vrsD.Close()
                        GoTo ProximoOrgao
                    End If
                    vrsD.Close()
                End If
                vIncluir = True
                If Count > 0 Then
                    MoveFirst()
                    While Not EOF
                        If cdOrgaoReduzido = vrsc("cdOrgaoReduzido").Value Then
                            vIncluir = False
                        End If
                        MoveNext()
                    End While
                End If
                If vIncluir Then
                    Insert()
                    dtAnoExercicio = glfIProcesso.dtAnoProcesso
                    cdOrgaoReduzido = vrsc("cdOrgaoReduzido").Value
                    NmOrgao = ProcuraNmOrgao(vrsc("cdOrgaoReduzido").Value, glfIProcesso.dtAnoProcesso)
                    nrRequisicao = ""
                    nrProtocolo = ""
                End If

ProximoOrgao:
                vrsc.MoveNext()
            End While

            vrsc.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Tells whether any row has this organ in this exercise year.
    ''' </summary>
    Public Function EhOrgaoRequisitanteProcesso(pCdOrgaoReduzido As Integer, pDtAno As Short) As Boolean
        Return glfDados.LocateWhere("cdOrgaoReduzido = " & pCdOrgaoReduzido & " AND dtAnoExercicio = " & pDtAno, True)
    End Function

    ''' <summary>
    ''' Moves to the row whose InProcAdmPrincipal is -1, the value True takes in the Short field,
    ''' and returns whether such a row was found.
    ''' </summary>
    Public Function PosicionaProcessoAdmPrincipal() As Boolean
        Return glfDados.Locate("InProcAdmPrincipal", -1)
    End Function

#Region "Classes internas"
    ''' <summary>
    ''' Row type for the conflict list in ValidaModulo1Doc. The DataMember names bind the query
    ''' columns, and clsASColunaAttribute supplies the grid captions and the year column's width.
    ''' </summary>
    Private Class clsProcessoValidacao
        <DataMember(Name:="dtAnoProcesso"), Torravo.AS.clsASColunaAttribute("Ano", Tamanho:=5)>
        Public Property Ano As Short
        <DataMember(Name:="DS_MODALIDADE"), Torravo.AS.clsASColunaAttribute("Modalidade")>
        Public Property Modalidade As String
        <DataMember(Name:="nrProcesso"), Torravo.AS.clsASColunaAttribute("Número")>
        Public Property Numero As Integer
    End Class
#End Region
End Class
