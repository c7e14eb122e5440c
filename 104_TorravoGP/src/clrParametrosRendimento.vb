' Maintains one base year's DIRF parameters: topic rows (DirfTopico with cdSubTopico = 0), the
' subtopic rows under them, and, per subtopic and month, the verbas with a +/- operation in
' DirfVerbaTopico. The Leave handlers form a cascade: the year fixes glfAnoBase, topic and
' subtopic load their rows through LeituraTopico and LeituraSubTopico, and the month fills
' glfTabelaCampo, the 1-based array that the unbound grid tgrnrCampo reads in Fetch and edits in
' CellValidate. sbbButtonBar_Grava upserts topic and subtopic and replaces the month's verbas in
' one transaction, and sbbButtonBar_Exclui deletes by year, topic or subtopic. From base year
' 2010, cboTipoFormatacao and the operator field add cdTipoRegistro and cdOperadora.
#Region " Option "
Option Explicit On
#End Region

#Region " Imports "
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
#End Region

#Region " clrParametrosRendimento "

Public Class clrParametrosRendimento

    Inherits SULibrary.SUControlador

#Region " Declarações Globais "
    ''' <summary>
    ''' Form_Load sets glfPrimeiraVez to -1 and Form_Paint clears it, so the installation lookup in
    ''' Form_Paint runs once per load. glfAnoBase is the base year that every query filters on;
    ''' Form_Load, Form_Paint and mskAnoBase_Leave set it, and a whole-year deletion resets it to 0.
    ''' glfTopicoAnt holds the last topic seen by mskcdTopico_Leave, so that a change of topic
    ''' clears the subtopic fields. When glfCopia is True, Grava deletes the month's verbas for
    ''' every topic and subtopic of the year instead of only the current one.
    ''' </summary>
    Dim glfPrimeiraVez As Int16, glfAnoBase As Int16, glfTopicoAnt As Int16, glfCopia As Boolean
    ''' <summary>
    ''' glfTabelaCampo backs the grid. Element 0 is a placeholder that this code never fills,
    ''' elements 1..UBound map to grid rows, and every place that resizes the array also sets
    ''' tgrnrCampo.Rows to the new UBound. campo1 holds the verba code as typed, campo2 its
    ''' description from Procuraverba, and campo3 the operation '+' or '-'. The last element is
    ''' normally the blank entry row from IncluiNovaLinha, which Grava treats as the end of the
    ''' list. Form_Load and Limpa reset glfNaoTemTabelas to False.
    ''' </summary>
    Dim glfTabelaCampo() As typQualquer, glfNaoTemTabelas As Boolean
#End Region

#Region " Métodos do Form "

    ''' <summary>
    ''' The health-plan operator type (OPSE) keeps no verbas per month, so the month and grid are
    ''' cleared and Grava is enabled at once; Grava then skips the verba inserts when IRRF is also
    ''' checked. HabilitaVerbas runs first, so the verba frame is already disabled for OPSE before
    ''' the fields are cleared.
    ''' </summary>
    Public Sub cboTipoFormatacao_Leave()

        Try

            HabilitaVerbas()

            ' Only the 'OPSE - ...' item starts with these four letters; RTPSE and RDTPSE do not
            ' match this test.
            If Left(cboTipoFormatacao.Text, 4) = "OPSE" Then

                mskMes.Clear()
                tgrnrCampo.Clear()

                sbbButtonBar.Buttons.Item("Grava").Enabled = True

            End If

        Catch e As Exception
            ' Each event handler here passes the VB Err object to supTrataErro rather than the
            ' caught exception. The private readers LeituraTopico, LeituraSubTopico and the two
            ' Tem_ functions have only Finally blocks, so their exceptions surface in the catch of
            ' the handler that called them.
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The impression flag is one of the three conditions HabilitaVerbas uses to enable the
    ''' operator field, so toggling it re-evaluates that state before the topic check.
    ''' </summary>
    Public Sub chkImpressao_Click()

        Try

            HabilitaVerbas()

            supCampoPreenchido(mskcdTopico)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub chkImpressao_Leave()

        Try

            supValidaCampo(chkImpressao)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The type combo follows the IRRF flag only for base years from 2010. Unchecking IRRF clears
    ''' the selection to -1, which Grava then stores as a single-space cdTipoRegistro. For earlier
    ''' years this click leaves combo and verba state untouched.
    ''' </summary>
    Public Sub chkIRRF_Click()

        Try

            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            If Val(mskAnoBase.Text) >= 2010 Then

                If chkIRRF.Value = 1 Then

                    lblTipoFormatacao.Enabled = True
                    cboTipoFormatacao.Enabled = True

                Else

                    lblTipoFormatacao.Enabled = False
                    cboTipoFormatacao.ListIndex = -1
                    cboTipoFormatacao.Enabled = False

                End If

                HabilitaVerbas()

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub chkIRRF_Leave()

        Try

            supValidaCampo(chkIRRF)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub chkResequenceia_Click()

        Try

            supCampoPreenchido(mskcdTopico)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub chkResequenceia_Leave()

        Try

            supValidaCampo(chkResequenceia)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Opens the shared lookup dialog for health-plan operators. The lookup is driven entirely by
    ''' glb* globals (title, table, bracketed column list, headings, the column to return and the
    ''' SQL). supConsultaTabela reads them and leaves the chosen value in glbItemSelect. On platform
    ''' 1 the database is passed by name (here glbDatabase) and the connect string is emptied;
    ''' otherwise the company ODBC connect string is used and the name is emptied.
    ''' </summary>
    Public Sub mskcdOperadora_ButtonClick()

        Try

            ' The hourglass set here is restored in Finally on every path, including errors.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDatabase.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Operadora do Convênio"
            glbNomeTabela = "OperadoraConvenio"
            glbCampo = "[cdOperadora]" & "[dsOperadora]"
            ' Determina pesquisa de 20 caracteres, para cada tabela, detalhada na string, começando na coluna 1

            glbNomeColunas = "[Código] " & "[Descrição]"

            glbRetorno = "cdOperadora"

            glbSQL = "Select Distinct cdOperadora, dsOperadora from OperadoraConvenio "

            supConsultaTabela("", Nothing)

            supVoltaCampo(mskcdOperadora)

            ' An empty glbItemSelect means the dialog closed without a choice, and the field keeps
            ' its value. After a choice the description is looked up again and TAB is sent without
            ' waiting, so focus leaves the field and mskcdOperadora_Leave validates the code.
            If glbItemSelect <> "" Then

                mskcdOperadora.Text = CStr(glbItemSelect)
                mskcdOperadora.Description = BuscaDescricao("OperadoraConvenio", mskcdOperadora.Text, "cdOperadora", "dsOperadora", "")
                SendKeys("{TAB}", False)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    Public Sub mskcdOperadora_Enter()

        Try

            supValidaCampo(mskcdOperadora)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' DoEvents lets pending input and focus changes finish before validation. An empty description
    ''' from BuscaDescricao is taken to mean an unknown operator: the user is warned and focus
    ''' returns to the field, but the typed code is left in place.
    ''' </summary>
    Public Sub mskcdOperadora_Leave()

        Try

            VB6Methods.DoEvents6()

            If supValidaCampo(mskcdOperadora) = False Then Exit Sub

            mskcdOperadora.Description = BuscaDescricao("OperadoraConvenio", mskcdOperadora.Text, "cdOperadora", "dsOperadora", "")

            If Trim(mskcdOperadora.Description) = "" Then
                supSMsgBox("Operadora não encontrada!", vbExclamation)
                supVoltaCampo(mskcdOperadora)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Lists only the months that already have verbas for the current year, topic and subtopic
    ''' (distinct nrMes from DirfVerbaTopico), so a new month has to be typed. Year, topic and
    ''' subtopic must all be filled; otherwise the handler stops before the hourglass is set.
    ''' </summary>
    Public Sub mskMes_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub
            If supCampoPreenchido(mskcdSubTopico) = False Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Mês"
            glbNomeTabela = "DirfVerbaTopico"
            ' glbCampo, glbTamanhoColunas and glbNomeColunas each hold one entry per displayed
            ' column, bracketed or space-separated. Here that is a single column, 7 wide, for the
            ' month number.
            glbCampo = "[nrMes]"
            ' Determina pesquisa de 20 caracteres, para cada tabela, detalhada na string, começando na coluna 1
            glbTamanhoColunas = "7"
            ' Largura da tabela coloca-se 8, até 44, separados por brancos
            glbNomeColunas = "[Mês]"
            ' Nomeia as colunas de cada tabela
            glbRetorno = "nrMes"
            ' Nome do campo da tabela que será adicionado ao comando SELECT

            glbSQL = String.Format("SELECT distinct nrmes
                    FROM DirfVerbaTopico
                    WHERE dtAnoBase = {0}
                        AND cdTopico = {1}
                        AND cdsubTopico = {2}", glfAnoBase, Val(mskcdTopico.Text), Val(mskcdSubTopico.Text))

            ' Unlike the operator lookup, the month, topic and subtopic lookups pass
            ' glbDataBaseEmpresa as the named database on platform 1.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            ' Focus is set back to the month field before TAB is sent, so the TAB moves out of it
            ' and mskMes_Leave loads that month's verbas.
            If glbItemSelect <> "" Then

                mskMes.Text = CStr(glbItemSelect)

                supVoltaCampo(mskMes)
                SendKeys("{TAB}", False)

            Else

                supVoltaCampo(mskMes)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Subtopics are DirfTopico rows of the same year and topic with cdSubTopico greater than 0;
    ''' the row with cdSubTopico = 0 is the topic itself and is left out. Year and topic must be
    ''' filled first.
    ''' </summary>
    Public Sub mskcdSubTopico_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Subtópico"
            ' O nome do tipo de consulta realizada
            glbNomeTabela = "DirfTopico"
            ' O nome da tabela ou da view que deve ser consultada
            glbCampo = "[cdSubTopico]" & "[dsTopico]"
            ' Determina pesquisa de 20 caracteres, para cada tabela, detalhada na string, começando na coluna 1
            glbTamanhoColunas = "7 120"
            ' Largura da tabela coloca-se 8, até 44, separados por brancos
            glbNomeColunas = "[Código] " & "[Descrição] "
            ' Nomeia as colunas de cada tabela
            glbRetorno = "cdSubTopico"
            ' Nome do campo da tabela que será adicionado ao comando SELECT

            glbSQL = String.Format("SELECT cdSubTopico, dsTopico
                    FROM DirfTopico
                    WHERE dtAnoBase = {0}
                        AND cdTopico = {1}
                        AND cdsubTopico > 0 ", glfAnoBase, Val(mskcdTopico.Text))

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                mskcdSubTopico.Text = CStr(glbItemSelect)

                supVoltaCampo(mskcdSubTopico)
                SendKeys("{TAB}", False)

            Else

                supVoltaCampo(mskcdSubTopico)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Topics are the DirfTopico rows of the year with cdSubTopico = 0, listed in code order. Only
    ''' the year has to be filled.
    ''' </summary>
    Public Sub mskcdTopico_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Tópico"
            ' O nome do tipo de consulta realizada
            glbNomeTabela = "DirfTopico"
            ' O nome da tabela ou da view que deve ser consultada
            glbCampo = "[cdTopico]" & "[dsTopico]"
            ' Determina pesquisa de 20 caracteres, para cada tabela, detalhada na string, começando na coluna 1
            glbTamanhoColunas = "7 120"
            ' Largura da tabela coloca-se 8, até 44, separados por brancos
            glbNomeColunas = "[Código] " & "[Descrição]"
            ' Nomeia as colunas de cada tabela
            glbRetorno = "cdTopico"
            ' Nome do campo da tabela que será adicionado ao comando SELECT

            glbSQL = String.Format("SELECT cdTopico, dsTopico
                    FROM DirfTopico
                    WHERE dtAnoBase = {0}
                        AND cdSubTopico = 0
                    ORDER BY cdTopico", glfAnoBase)

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                ' A chosen topic is loaded straight through LeituraTopico, and focus is sent to
                ' the subtopic field instead of sending TAB.
                mskcdTopico.Text = CStr(glbItemSelect)

                LeituraTopico()

                supVoltaCampo(mskcdSubTopico)

            Else

                supVoltaCampo(mskcdTopico)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' The deletion scope follows which fields are filled. No topic means the whole base year, a
    ''' topic without a subtopic means that topic, and both mean that subtopic; the DirfVerbaTopico
    ''' delete is further narrowed by month whenever a month is filled. Each scope is refused when
    ''' DirfAcerto already has rows for it. After confirmation, the user is warned if calculated
    ''' values exist, the Exclui permission is checked, and the deletes run in one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim lfMsg As String = ""

        Try

            ' With no topic both arguments are empty, so Tem_Acerto looks for any adjustment in
            ' the base year.
            If mskcdTopico.Text = "" Then

                If Tem_Acerto(mskcdTopico.Text, mskcdSubTopico.Text) Then
                    supSMsgBox("Existe Acerto Dirf para este ano base!", vbExclamation)
                    mskAnoBase.Enabled = True
                    supVoltaCampo(mskAnoBase)
                    Exit Sub
                Else
                    lfMsg = "M0002 - Confirma também a exclusão de todos os tópicos, subtópicos e verbas subordinados a este Ano?"
                End If

            ElseIf mskcdSubTopico.Text = "" Then

                If Tem_Acerto(mskcdTopico.Text, mskcdSubTopico.Text) Then
                    supSMsgBox("Existe Acerto Dirf para este Tópico no Ano Base!", vbExclamation)
                    supVoltaCampo(mskcdTopico)
                    Exit Sub
                Else
                    lfMsg = "M0002 - Confirma também a exclusão de todos os subtópicos e verbas subordinados a este tópico?"
                End If

            Else

                If Tem_Acerto(mskcdTopico.Text, mskcdSubTopico.Text) Then
                    supSMsgBox("Existe Acerto Dirf para este Subtópico!", vbExclamation)
                    Exit Sub
                Else
                    lfMsg = "Confirma a exclusão de todas as verbas subordinadas a este subtópico?"
                End If

            End If

            ' Answering No skips the whole deletion; Grava is still disabled below.
            If supFMsgBox(lfMsg, vbQuestion + vbYesNo, 0) = vbYes Then

                'incluso pois verifica se poderá ser excluído o topico/subtopico
                If Tem_DIRF_Gerada_Topico_SubTopico(CShort(Val(mskAnoBase.Text)), mskcdTopico.Text, mskcdSubTopico.Text) Then
                    ' The question is phrased as 'cancel?', so Yes aborts and reopens the year
                    ' field, while No continues with a deletion that also removes the calculated
                    ' values.
                    If supFMsgBox("Existem valores apurados para este tópico/subtópico. Ao excluir as verbas/tópico/subtópico todos os valores apurados para os mesmos também serão excluídos. Deseja cancelar a operação de exclusão?",
                                  vbQuestion + vbYesNo, 0) = vbYes Then
                        mskAnoBase.Enabled = True
                        supVoltaCampo(mskAnoBase)
                        Exit Sub
                    End If
                End If

                ' Verifica se Pode Excluir
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

                ' Each statement runs through supCreateRecordset as an action query (dbRSQuery). A
                ' False result rolls back and leaves. An exception is rolled back in the inner
                ' Catch and rethrown to the outer handler, so no partial deletion is committed.
                Try

                    supBeginTrans()

                    ' Calculated values live in a per-year table named DirfValor followed by the
                    ' year, so no dtAnoBase filter is added. For topic 5 and subtopic 2 the
                    ' conditions appended are ' cdTopico = 5' and ' AND cdSubTopico = 2'.
                    lfMsg = String.Format("DELETE FROM DirfValor{0}
                            WHERE ", glfAnoBase)

                    ' Caso a quantidade de parametros digitados for 1 == Tópico e caso for
                    ' digitada o toptico e o subtopico, excluirá também o subtopico.
                    If mskcdTopico.Text <> "" Then
                        lfMsg = lfMsg & String.Format(" cdTopico = {0}", Val(mskcdTopico.Text))
                    End If
                    If mskcdSubTopico.Text <> "" Or Val(mskcdSubTopico.Text) > 0 Then
                        lfMsg = lfMsg & String.Format(" AND cdSubTopico = {0}", Val(mskcdSubTopico.Text))
                    End If

                    If Not supCreateRecordset(lfMsg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then supRollback() : Exit Sub

                    ' DirfVerbaTopico rows are narrowed by year, then by topic, subtopic and month
                    ' when each is filled. For example, topic 5, subtopic 2 and month 13 delete
                    ' only the month-13 verbas of that subtopic.
                    lfMsg = String.Format("DELETE FROM DirfVerbaTopico
                            WHERE dtAnoBase = {0}", glfAnoBase)

                    ' Caso a quantidade de parametros digitados for 1 == Tópico e caso for
                    ' digitada o toptico e o subtopico, excluirá também o subtopico.
                    If mskcdTopico.Text <> "" Then
                        lfMsg = lfMsg & String.Format(" AND cdTopico = {0}", Val(mskcdTopico.Text))
                    End If
                    If mskcdSubTopico.Text <> "" Or Val(mskcdSubTopico.Text) > 0 Then
                        lfMsg = lfMsg & String.Format(" AND cdSubTopico = {0}", Val(mskcdSubTopico.Text))
                    End If
                    If mskMes.Text <> "" Then
                        lfMsg = lfMsg & String.Format(" AND nrMes = {0}", Val(mskMes.Text))
                    End If

                    If Not supCreateRecordset(lfMsg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then supRollback() : Exit Sub

                    ' Topic and subtopic definitions are removed only when no month is given. With
                    ' a month, only that month's verba rows go and the definitions remain.
                    If mskMes.Text = "" Then

                        lfMsg = String.Format("DELETE FROM DirfTopico
                                WHERE dtAnoBase = {0}", glfAnoBase)

                        ' Caso a quantidade de parametros digitados for 1 == Tópico e caso for
                        ' digitada o toptico e o subtopico, excluirá também o subtopico.
                        If mskcdTopico.Text <> "" Then
                            lfMsg = lfMsg & String.Format(" AND cdTopico = {0}", Val(mskcdTopico.Text))
                        End If
                        If mskcdSubTopico.Text <> "" Or Val(mskcdSubTopico.Text) > 0 Then
                            lfMsg = lfMsg & String.Format(" AND cdSubTopico = {0}", Val(mskcdSubTopico.Text))
                        End If

                        If Not supCreateRecordset(lfMsg, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then supRollback() : Exit Sub

                    End If

                    supCommitTrans()

                Catch
                    supRollback()
                    Throw

                End Try

                ' A whole-year deletion also forgets the year (glfAnoBase = 0) and reopens the
                ' year field; narrower deletions keep the year.
                If mskcdTopico.Text = "" Then
                    glfAnoBase = 0
                    mskAnoBase.Clear()
                    mskAnoBase.Enabled = True
                End If
                supLimpaForm(Form)
            End If
            ' Grava is disabled after every Exclui that reaches this point, whether the user
            ' confirmed or not.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Saves the current topic, subtopic and month. The checks run first: topic code, abbreviation
    ''' and description are required, the subtopic pair is required when a subtopic is given, and an
    ''' operator is required in one case below. Then, inside one transaction, the topic row is
    ''' inserted or updated, the subtopic row likewise, the month's verba rows are deleted, and the
    ''' grid contents are inserted again. Any failure rolls back and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim lfSelect As String, lfField As Int32, lfOperadora As String = ""
        Dim lfrsTopico As DAORecordset = Nothing

        Try

            If supPermiteGravacao(Form, False, True) = False Then Exit Sub
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub
            If supCampoPreenchido(txtnaTopico) = False Then Exit Sub
            If supCampoPreenchido(txtdsTopico) = False Then Exit Sub
            If mskcdSubTopico.Text <> "" Or Val(mskcdSubTopico.Text) > 0 Then
                If supCampoPreenchido(txtnaSubTopico) = False Then Exit Sub
                If supCampoPreenchido(txtdsSubTopico) = False Then Exit Sub
            End If

            ' An operator code is demanded when IRRF and impression are checked and the type is
            ' OPSE, RTPSE or RDTPSE; the Mid lengths 4, 5 and 6 match those prefixes. The field is
            ' cleared and enabled, and supCampoPreenchido then gates the save on it.
            If Val(mskcdOperadora.Text) = 0 And chkIRRF.Value = 1 And (Mid(cboTipoFormatacao.Text, 1, 4) = "OPSE" Or Mid(cboTipoFormatacao.Text, 1, 5) = "RTPSE" Or Mid(cboTipoFormatacao.Text, 1, 6) = "RDTPSE") And chkImpressao.Value = 1 Then
                mskcdOperadora.Clear()
                mskcdOperadora.Enabled = True

                If supCampoPreenchido(mskcdOperadora) = False Then Exit Sub

            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass


            ' The hourglass is already on here; Finally resets it even when permission is refused.
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

            Try

                supBeginTrans()

                ' cdTipoRegistro is the code before ' - ' in the combo text. InStr finds the first
                ' hyphen, and subtracting 2 drops the space before it. For 'RTPP - Rendimentos
                ' ...' the hyphen is at position 6, giving Mid(text, 1, 4) = 'RTPP'. With no
                ' selection a single space is stored.
                If cboTipoFormatacao.ListIndex <> -1 Then
                    lfOperadora = Mid(cboTipoFormatacao.Text, 1, InStr(cboTipoFormatacao.Text, "-") - 2)
                Else
                    lfOperadora = " "
                End If

                ' The topic row is the one with cdSubTopico = 0. This snapshot only decides
                ' between INSERT and UPDATE and is closed before the statement runs.
                lfSelect = String.Format("SELECT TOP 1 *
                        FROM DirfTopico
                        WHERE dtAnoBase = {0}
                            AND cdTopico = {1}
                            AND cdSubTopico = 0", glfAnoBase, Val(mskcdTopico.Text))

                If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsTopico) Then Exit Sub


                If lfrsTopico.EOF Then

                    lfSelect = "INSERT INTO DirfTopico ("
                    lfSelect = lfSelect & "DtAnoBase, "
                    lfSelect = lfSelect & "CdTopico, "
                    lfSelect = lfSelect & "CdSubTopico, "
                    lfSelect = lfSelect & "DsTopico, "
                    lfSelect = lfSelect & "NaTopico "
                    ' Caso o Ano Base seja a partir de 2010 Concatena
                    If Val(mskAnoBase.Text) >= 2010 Then
                        ' cdOperadora and cdTipoRegistro are written only for base years from
                        ' 2010. This matches mskAnoBase_Leave, which requires DirfTopico to expose
                        ' at least 9 fields for those years.
                        lfSelect = lfSelect & ", cdOperadora"
                        lfSelect = lfSelect & ", cdTipoRegistro "
                    End If

                    lfSelect = lfSelect & ") VALUES ("
                    lfSelect = lfSelect & String.Format("{0}, ", glfAnoBase)
                    lfSelect = lfSelect & String.Format("{0}, ", Val(mskcdTopico.Text))
                    lfSelect = lfSelect & "0, "
                    ' Single quotes in free text are doubled so they stay inside the SQL literal;
                    ' for example, d'agua becomes 'd''agua'.
                    lfSelect = lfSelect & String.Format("'{0}', ", Replace(txtdsTopico.Text, "'", "''"))
                    lfSelect = lfSelect & String.Format("'{0}'", Replace(txtnaTopico.Text, "'", "''"))

                    ' Caso o Ano Base seja a partir de 2010 Concatena
                    If Val(mskAnoBase.Text) >= 2010 Then
                        lfSelect = lfSelect & String.Format(", {0},", Val(mskcdOperadora.Text))
                        lfSelect = lfSelect & String.Format("'{0}'", lfOperadora)
                    End If
                    lfSelect = lfSelect & ")"
                Else

                    lfSelect = "UPDATE DirfTopico SET "
                    lfSelect = lfSelect & String.Format("dsTopico = '{0}', ", Replace(txtdsTopico.Text, "'", "''"))
                    lfSelect = lfSelect & String.Format("naTopico = '{0}'", Replace(txtnaTopico.Text, "'", "''"))

                    ' The two checks for 2010 add cdTipoRegistro and then cdOperadora. The space
                    ' after the operator value separates it from the WHERE clause that follows.
                    If Val(mskAnoBase.Text) >= 2010 Then
                        lfSelect = lfSelect & String.Format(", cdTipoRegistro = '{0}'", lfOperadora)
                    End If
                    ' Caso o Ano Base seja a partir de 2010 Concatena
                    If Val(mskAnoBase.Text) >= 2010 Then
                        lfSelect = lfSelect & String.Format(", cdOperadora = {0} ", Val(mskcdOperadora.Text))
                    End If

                    lfSelect = lfSelect & String.Format("WHERE dtAnoBase = {0} AND cdTopico = {1} AND cdSubTopico = 0", glfAnoBase, Val(mskcdTopico.Text))

                End If

                ' Closed here because lfrsTopico is reused for the subtopic lookup below; Finally
                ' closes it again if it is still set.
                lfrsTopico.Close()

                ' Any failure of the write rolls back, clears the form and leaves without further
                ' steps.
                If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then supRollback() : supLimpaForm(Form) : Exit Sub

                ' The subtopic row is written only when a subtopic code is present, and its type
                ' code is derived from the combo again in the same way as above.
                If mskcdSubTopico.Text <> "" Or Val(mskcdSubTopico.Text) > 0 Then

                    If cboTipoFormatacao.ListIndex <> -1 Then
                        lfOperadora = Mid(cboTipoFormatacao.Text, 1, InStr(cboTipoFormatacao.Text, "-") - 2)
                    Else
                        lfOperadora = " "
                    End If

                    lfSelect = String.Format("SELECT TOP 1 *
                            FROM DirfTopico
                            WHERE dtAnoBase = {0}
                                AND cdTopico = {1}
                                AND CdSubTopico = {2}", glfAnoBase, Val(mskcdTopico.Text), Val(mskcdSubTopico.Text))

                    If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsTopico) Then
                        Exit Sub
                    End If
                    ' A new subtopic row also stores the impression and IRRF check boxes as 'S' or
                    ' 'N'; LeituraSubTopico maps 'S' back to a checked box.
                    If lfrsTopico.EOF Then

                        lfSelect = "INSERT INTO DirfTopico ("
                        lfSelect = lfSelect & "DtAnoBase, "
                        lfSelect = lfSelect & "Cdtopico, "
                        lfSelect = lfSelect & "CdSubTopico, "
                        lfSelect = lfSelect & "Dstopico, "
                        lfSelect = lfSelect & "naTopico, "
                        lfSelect = lfSelect & "InImpressao, "
                        lfSelect = lfSelect & "InIRRF "

                        ' Caso o Ano Base seja a partir de 2010 Concatena
                        If Val(mskAnoBase.Text) >= 2010 Then
                            lfSelect = lfSelect & ", cdOperadora, cdTipoRegistro "
                        End If

                        lfSelect = lfSelect & ") VALUES ("
                        lfSelect = lfSelect & String.Format("{0}, ", glfAnoBase)
                        lfSelect = lfSelect & String.Format("{0}, ", Val(mskcdTopico.Text))
                        lfSelect = lfSelect & String.Format("{0}, ", Val(mskcdSubTopico.Text))
                        lfSelect = lfSelect & String.Format("'{0} ', ", Replace(txtdsSubTopico.Text, "'", "''"))
                        lfSelect = lfSelect & String.Format("'{0} ', ", Replace(txtnaSubTopico.Text, "'", "''"))
                        lfSelect = lfSelect & String.Format("'{0}', ", If(chkImpressao.Value <> 0, "S", "N"))
                        lfSelect = lfSelect & String.Format("'{0}'", If(chkIRRF.Value <> 0, "S", "N"))

                        ' Caso o Ano Base seja a partir de 2010 Concatena
                        If Val(mskAnoBase.Text) >= 2010 Then
                            lfSelect = lfSelect & String.Format(", {0}, '{1}'", Val(mskcdOperadora.Text), lfOperadora)
                        End If

                        lfSelect = lfSelect & ")"
                    Else

                        lfSelect = "UPDATE DirfTopico SET "
                        lfSelect = lfSelect & String.Format("DsTopico = '{0}', ", Replace(txtdsSubTopico.Text, "'", "''"))
                        lfSelect = lfSelect & String.Format("NaTopico = '{0}', ", Replace(txtnaSubTopico.Text, "'", "''"))
                        lfSelect = lfSelect & String.Format("InImpressao = '{0}', ", If(chkImpressao.Value <> 0, "S", "N"))
                        lfSelect = lfSelect & String.Format("InIRRF = '{0}'", If(chkIRRF.Value <> 0, "S", "N"))

                        ' Caso o Ano Base seja a partir de 2010 Concatena
                        If Val(mskAnoBase.Text) >= 2010 Then
                            ' This fragment ends with a comma because the second 2010 check, which
                            ' tests the same condition, always adds cdOperadora right after it.
                            lfSelect = lfSelect & String.Format(", cdTipoRegistro = '{0}', ", lfOperadora)
                        End If
                        ' Caso o Ano Base seja a partir de 2010 Concatena
                        If Val(mskAnoBase.Text) >= 2010 Then
                            lfSelect = lfSelect & String.Format("cdOperadora = {0} ", Val(mskcdOperadora.Text))
                        End If

                        lfSelect = lfSelect & String.Format("WHERE dtAnoBase = {0} AND cdTopico = {1} AND cdSubTopico = {2}", glfAnoBase, Val(mskcdTopico.Text), Val(mskcdSubTopico.Text))

                    End If

                    lfrsTopico.Close()

                    If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then supRollback() : supLimpaForm(Form) : Exit Sub

                End If

                ' The month's verbas are replaced wholesale: the existing rows are deleted here
                ' and the grid rows are inserted below. An empty month gives Val = 0, the 'Quando
                ' ocorrer' month.
                If mskcdSubTopico.Text <> "" Or Val(mskcdSubTopico.Text) > 0 Then

                    lfSelect = String.Format("DELETE FROM DirfVerbaTopico
                            WHERE dtAnoBase = {0}
                                AND nrMes = {1}", glfAnoBase, Val(mskMes.Text))

                    ' With glfCopia False the delete covers only the current topic and subtopic.
                    ' With True it removes that month for every topic and subtopic of the year.
                    If glfCopia = False Then
                        lfSelect = lfSelect & String.Format(" AND cdTopico = {0}", Val(mskcdTopico.Text))
                        lfSelect = lfSelect & String.Format(" AND cdSubTopico = {0}", Val(mskcdSubTopico.Text))
                    End If

                    If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then supRollback() : supLimpaForm(Form) : Exit Sub

                End If

                ' No verba rows are written for an IRRF subtopic of type OPSE, although the
                ' month's rows were already deleted above. In every other case rows are written
                ' only when a subtopic is present.
                If Not (chkIRRF.Value = 1 And Left(cboTipoFormatacao.Text, 4) = "OPSE") AndAlso (mskcdSubTopico.Text <> "" Or Val(mskcdSubTopico.Text) > 0) Then

                    ' Grava o Detalhado de Verbas
                    For lfField = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)

                        ' The first empty code ends the list; this is normally the trailing blank
                        ' row added by IncluiNovaLinha.
                        If glfTabelaCampo(lfField).campo1 = "" Then Exit For

                        ' Each grid row becomes one DirfVerbaTopico row. campo3 falls back to '+'
                        ' when supDuplicaAspas returns Null, and the operation is passed between
                        ' double quotes.
                        lfSelect = String.Format("INSERT INTO DirfVerbaTopico (
                                    DtAnoBase,
                                    CdTopico,
                                    CdSubTopico,
                                    CdVerba,
                                    nrMes,
                                    inOperacao)
                                VALUES (
                                    {0},
                                    {1},
                                    {2},
                                    {3},
                                    {4},
                                    ""{5}"")", glfAnoBase, Val(mskcdTopico.Text), Val(mskcdSubTopico.Text), Val(glfTabelaCampo(lfField).campo1), Val(mskMes.Text), If(IsNull(supDuplicaAspas(glfTabelaCampo(lfField).campo3)), "+", supDuplicaAspas(glfTabelaCampo(lfField).campo3)))
                        If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then
                            supRollback()
                            supLimpaForm(Form)
                            Exit Sub
                        End If
                    Next
                End If

                ' The commit happens only after every statement has succeeded; the form is then
                ' cleared.
                supCommitTrans()

            Catch
                supRollback()
                Throw

            End Try

            supLimpaForm(Form)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            If lfrsTopico IsNot Nothing Then
                lfrsTopico.Close()
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Prints all verba parameters of glfAnoBase, joining DirfVerbaTopico with DirfTopico and Verba
    ''' and sorting by topic, subtopic and verba. Rows are grouped by control break: a topic line
    ''' when cdTopico changes, a subtopic line when cdSubTopico changes, then one line per verba
    ''' with its operation. The report is set up with width 179 and a header made of @-delimited
    ''' segments holding the company name, the title and the reference month.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim lfrsVerba As DAORecordset = Nothing
        Dim lfTopico As Int16, lfSubTopico As Int16
        Dim lfLinha As String = "", lfTracejado As String

        Try

            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@ Parametrização de Verbas da DIRF @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) = False Then Exit Sub

            If Not supCreateRecordset(String.Format("SELECT distinct DirfVerbaTopico.*, DirfTopico.DsTopico, verba.dsverba
                    FROM DirfVerbaTopico, DirfTopico, Verba
                    WHERE DirfVerbaTopico.dtAnoBase = {0}
                        AND DirfTopico.cdTopico = DirfVerbaTopico.cdTopico
                        AND DirfTopico.cdSubTopico = DirfVerbaTopico.cdSubTopico
                        AND DirfTopico.dtAnoBase = DirfVerbaTopico.dtAnoBase
                        AND Verba.cdverba = DirfVerbaTopico.cdverba
                    ORDER BY DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico, DirfVerbaTopico.cdverba", glfAnoBase), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsVerba) Then Exit Sub

            Do While lfrsVerba.EOF = False

                ' lfTopico = 0 marks the first record. The column header and a blank separator are
                ' printed before the first topic line, which is the only line that carries the
                ' year.
                If lfTopico = 0 Then
                    lfTopico = lfrsVerba("cdTopico").Value
                    lfSubTopico = 0
                    lfLinha = "ANO    TÓPICO / SUBTÓPICO / VERBA"
                    supImprimeLinha(lfLinha, "")
                    lfTracejado = ""
                    supImprimeLinha(lfTracejado, "")
                    ' The topic description comes from the topic row (subtopic 0) through DsTopico
                    ' and passes through glbItemSelect.
                    glbItemSelect = DsTopico(CInt(lfrsVerba("DtAnoBase").Value), CInt(lfrsVerba("cdTopico").Value), 0)
                    ' The text is cut to 132 characters and padded with spaces to exactly 132. For
                    ' example, '5-' plus an 11-character description (13 characters) receives 119
                    ' spaces.
                    lfLinha = lfrsVerba("DtAnoBase").Value & "   " & Mid(RTrim(lfrsVerba("cdTopico").Value & "-" & glbItemSelect), 1, 132) & Space(132 - VB6Methods.Len6(Mid(RTrim(lfrsVerba("cdTopico").Value & "-" & glbItemSelect), 1, 132)))

                    supImprimeLinha(lfLinha, "")
                ElseIf lfTopico <> lfrsVerba("cdTopico").Value Then
                    lfTracejado = ""
                    supImprimeLinha(lfTracejado, "")
                    lfTopico = lfrsVerba("cdTopico").Value
                    ' Resetting lfSubTopico to 0 forces the subtopic line to print under a new
                    ' topic, even when its code equals the previous subtopic's code.
                    lfSubTopico = 0
                    glbItemSelect = DsTopico(CInt(lfrsVerba("DtAnoBase").Value), CInt(lfrsVerba("cdTopico").Value), 0)
                    lfLinha = Space(4) & "   " & Mid(RTrim(lfrsVerba("cdTopico").Value & "-" & glbItemSelect), 1, 132) & Space(132 - VB6Methods.Len6(Mid(RTrim(lfrsVerba("cdTopico").Value & "-" & glbItemSelect), 1, 132)))
                    supImprimeLinha(lfLinha, "")

                End If

                ' Subtopic lines start after 11 spaces (7 + 4) and verba lines after 15 (9 + 6).
                ' The verba text is cut or padded to 35 characters and followed by three spaces
                ' and the '+' or '-' operation.
                lfLinha = Space(7)

                If lfSubTopico = 0 Or lfSubTopico <> lfrsVerba("cdSubTopico").Value Then
                    lfSubTopico = lfrsVerba("cdSubTopico").Value
                    lfLinha = lfLinha & "    " & Mid(RTrim(CStr(lfrsVerba("cdSubTopico").Value & "-" & lfrsVerba("DsTopico").Value)), 1, 132) & Space(132 - VB6Methods.Len6(Mid(RTrim(CStr(lfrsVerba("cdSubTopico").Value & "-" & lfrsVerba("DsTopico").Value)), 1, 132)))
                    supImprimeLinha(lfLinha, "")
                End If

                lfLinha = Space(9)
                lfLinha &= "      " & Mid(RTrim(CStr(lfrsVerba("cdVerba").Value & "-" & lfrsVerba("DsVerba").Value)), 1, 35) & Space(35 - VB6Methods.Len6(Mid(RTrim(CStr(lfrsVerba("cdVerba").Value & "-" & lfrsVerba("DsVerba").Value)), 1, 35))) & "   " & lfrsVerba("inOperacao").Value
                supImprimeLinha(lfLinha, "")

                lfrsVerba.MoveNext()

            Loop

            supFinalizaRelatorio(Nothing)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Steps back one level of the entry cascade. With no topic it reopens the year. With a topic
    ''' but no subtopic it clears the topic. With a subtopic but no month it clears the subtopic and
    ''' resets its check boxes (impression on, IRRF and resequence off). With a month it clears only
    ''' the month. The grid array, grid rows and copy flag are reset first in every case.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ReDim glfTabelaCampo(0)
            tgrnrCampo.Rows = 0
            glfCopia = False

            ' Rewrites the year from glfAnoBase, which is 0 after a whole-year deletion.
            mskAnoBase.Text = CStr(glfAnoBase)

            If mskcdTopico.Text = "" Then

                mskAnoBase.Enabled = True
                supVoltaCampo(mskAnoBase)

            ElseIf mskcdSubTopico.Text = "" Or Val(mskcdSubTopico.Text) = 0 Then

                mskcdTopico.Clear()
                txtdsTopico.Clear()
                txtnaTopico.Clear()
                mskcdTopico.Enabled = True
                supVoltaCampo(mskcdTopico)

            Else

                If mskMes.Text = "" Then

                    mskcdSubTopico.Clear()
                    txtdsSubTopico.Clear()
                    cboTipoFormatacao.ListIndex = -1
                    txtnaSubTopico.Clear()
                    chkImpressao.Value = 1
                    chkIRRF.Value = 0
                    chkResequenceia.Value = 0
                    mskcdSubTopico.Enabled = True
                    supVoltaCampo(mskcdSubTopico)
                    chkImpressao.Enabled = True
                    mskcdOperadora.Clear()
                    mskcdOperadora.Description = ""
                    chkIRRF.Enabled = True

                    sbbButtonBar.Buttons.Item("Grava").Enabled = False

                    ' Leaving here skips the common tail, so in this branch chkResequenceia stays
                    ' enabled and glfNaoTemTabelas keeps its value.
                    Exit Sub

                End If

                mskMes.Clear()
                mskMes.Enabled = True

                ' When the verba frame is disabled (type OPSE) the month field cannot take focus,
                ' so the subtopic abbreviation gets it instead.
                If frmVerbas.Enabled Then
                    supVoltaCampo(mskMes)
                Else
                    supVoltaCampo(txtnaSubTopico)
                End If

            End If

            chkResequenceia.Enabled = False
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            glfNaoTemTabelas = False

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Copies every DirfTopico and DirfVerbaTopico row of glfAnoBase to the year currently typed in
    ''' mskAnoBase, inside one transaction, then clears the form and confirms. Null topic flags are
    ''' copied as 'N' and cdTipoRegistro is trimmed; cdOperadora is not among the copied columns.
    ''' Any failed insert rolls back and clears the form.
    ''' </summary>
    Private Sub Copia()

        Dim lfSelect As String, lfrsDirfTopico As DAORecordset = Nothing, lfrsDirfVerbaTopico As DAORecordset = Nothing

        Try

            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            supBeginTrans()

            lfSelect = String.Format("SELECT *
                    FROM DirfTopico
                    WHERE dtAnoBase = {0}
                    ORDER BY cdTopico, cdSuBTopico;", glfAnoBase)

            If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsDirfTopico) Then Exit Sub

            Do While lfrsDirfTopico.EOF = False

                ' Text values from the source rows are placed between quotes as they are read.
                If Not supCreateRecordset(
                    String.Format("INSERT INTO DirfTopico (
                        DtAnoBase,
                        CdTopico,
                        CdSubTopico,
                        DsTopico,
                        NaTopico,
                        InImpressao,
                        InIRRF,
                        cdTipoRegistro)
                    VALUES (
                        {0},
                        {1},
                        {2},
                        '{3}',
                        '{4}',
                        '{5}',
                        '{6}',
                        '{7}')", Val(mskAnoBase.Text), lfrsDirfTopico("cdTopico").Value, lfrsDirfTopico("cdSubTopico").Value, lfrsDirfTopico("DsTopico").Value,
                    lfrsDirfTopico("naTopico").Value, If(IsNull(lfrsDirfTopico("inImpressao").Value), "N", lfrsDirfTopico("inImpressao").Value),
                    If(IsNull(lfrsDirfTopico("inIRRF").Value), "N", lfrsDirfTopico("inIRRF").Value),
                    Trim(CStr(lfrsDirfTopico("cdTipoRegistro").Value))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then

                    supRollback()
                    supLimpaForm(Form)
                    Exit Sub

                End If

                lfrsDirfTopico.MoveNext()

            Loop

            lfrsDirfTopico.Close()

            lfSelect = String.Format("SELECT *
                    FROM DirfVerbaTopico
                    WHERE dtAnoBase = {0}
                    ORDER BY cdTopico, cdSubTopico, cdVerba;", glfAnoBase)

            If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsDirfVerbaTopico) Then Exit Sub

            Do While lfrsDirfVerbaTopico.EOF = False

                If Not supCreateRecordset(
                    String.Format("INSERT INTO DirfVerbaTopico (
                        DtAnoBase,
                        CdTopico,
                        CdSubTopico,
                        CdVerba,
                        nrMes,
                        inOperacao)
                    VALUES (
                        {0},
                        {1},
                        {2},
                        {3},
                        {4},
                        '{5}')", Val(mskAnoBase.Text), lfrsDirfVerbaTopico("cdTopico").Value, lfrsDirfVerbaTopico("cdSubTopico").Value, lfrsDirfVerbaTopico("cdVerba").Value,
                    lfrsDirfVerbaTopico("nrMes").Value, lfrsDirfVerbaTopico("inOperacao").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSQuery, glbPlataforma) Then

                    supRollback()
                    supLimpaForm(Form)
                    Exit Sub

                End If

                lfrsDirfVerbaTopico.MoveNext()

            Loop

            supCommitTrans()

            supLimpaForm(Form)

            supSMsgBox("Cópia concluída.", vbInformation)

        Catch e As Exception
            ' An exception rolls back the copy before it is reported; Finally closes both
            ' recordsets.
            supRollback()
            supTrataErro(Err, Nothing)

        Finally

            If lfrsDirfTopico IsNot Nothing Then lfrsDirfTopico.Close()
            If lfrsDirfVerbaTopico IsNot Nothing Then lfrsDirfVerbaTopico.Close()

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Removes the grid row at tgrnrCampo.RowIndex by shifting the later elements up one place and
    ''' shrinking the array. For example, with rows 1..4 and RowIndex 2, elements 3 and 4 move to 2
    ''' and 3 and UBound becomes 3. If only element 0 remains, a blank row is added so the grid
    ''' keeps an entry row. A RowIndex of 0 or less does nothing.
    ''' </summary>
    Private Sub excluilinha()

        Dim lfField As Int32

        'Exclui um linha

        If tgrnrCampo.RowIndex <= 0 Then Exit Sub

        ' The loop ends at Rows, which equals UBound, so lfField stays within the array.
        For lfField = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
            glfTabelaCampo(lfField - 1).campo1 = glfTabelaCampo(lfField).campo1
            glfTabelaCampo(lfField - 1).campo2 = glfTabelaCampo(lfField).campo2
            glfTabelaCampo(lfField - 1).campo3 = glfTabelaCampo(lfField).campo3
        Next

        ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) - 1)

        If VB6ArrayMethods.UBound6(glfTabelaCampo, 1) = 0 Then
            IncluiNovaLinha()
        Else
            tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
            tgrnrCampo.Refresh(0)
        End If

    End Sub
    ''' <summary>
    ''' Sets the one-time flag for Form_Paint and requires a valid reference date; otherwise the
    ''' user is warned and Ctrl+F4 is sent to close the form. It then defaults the base year to the
    ''' year before glbDtRef, disables the three check boxes and the operator field, and fills the
    ''' type combo. Form_Paint may replace this default year afterwards.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)

            glfPrimeiraVez = -1

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not VB6Methods.IsDate6(glbDtRef) Then

                supSMsgBox("Falta Data da Folha!", vbCritical + vbOKOnly)
                SendKeys("^{F4}", False) ' Termina o processo

            End If

            ' Column 1 (the verba code) gets a help button, which raises tgrnrCampo_ButtonClick.
            tgrnrCampo.Column.Item(1).HelpButton = True
            glfAnoBase = CShort(Year(CDate(glbDtRef)) - 1)

            mskAnoBase.Text = CStr(glfAnoBase)

            chkImpressao.Enabled = False
            chkIRRF.Enabled = False
            chkResequenceia.Enabled = False
            mskcdOperadora.Enabled = False
            sugAlimentaCombo()
            cboTipoFormatacao.ListIndex = -1
            VB6Methods.DoEvents6()

            glfCopia = False
            glfNaoTemTabelas = False

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' On the first paint after load it picks the base year from the newest InstalacaoDirf row. It
    ''' uses that year when it is not later than the year of glbDtRef, and the year of glbDtRef
    ''' otherwise; the year of glbDtRef is also used when the query fails or returns nothing. For
    ''' example, reference year Y with newest installation Y-1 gives Y-1, while installation Y+1
    ''' gives Y. The form is then cleared.
    ''' </summary>
    Public Sub Form_Paint()

        Dim lfrsSelect As DAORecordset = Nothing

        Try

            'Se for a troca de Empresa ou Módulo, reinicializa as variáveis locais
            If glfPrimeiraVez = -1 Then

                glfPrimeiraVez = 0
                Dim lfQuery As String = "SELECT TOP 1 * FROM InstalacaoDirf order by dtAnoBase Desc"

                'Atribui Data Base de Processamento ao Ano Base
                If Not supCreateRecordset(lfQuery, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsSelect) Then
                    glfAnoBase = CShort(VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                Else

                    If lfrsSelect.EOF Then
                        glfAnoBase = CShort(VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                    Else
                        ' With the DESC order the first row is the newest year; moving to the end
                        ' and back leaves the cursor on it.
                        lfrsSelect.MoveLast(0)
                        lfrsSelect.MoveFirst()
                        If Not lfrsSelect("DtAnoBase").Value > Year(CDate(glbDtRef)) Then
                            glfAnoBase = CShort(lfrsSelect("DtAnoBase").Value)
                        Else
                            glfAnoBase = CShort(VB6Methods.Format6(glbDtRef, "yyyy", 0, 0))
                        End If
                    End If

                End If

                supLimpaForm(Form)

            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            If lfrsSelect IsNot Nothing Then
                lfrsSelect.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Adds one blank element and grows the grid to match, giving the user an empty entry row.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) + 1)

        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub
    ''' <summary>
    ''' Loads the current subtopic's row into the subtopic fields. A Null abbreviation or
    ''' description becomes a single space, and 'S' flags become checked boxes. For years from 2010,
    ''' the combo is set to the item whose code matches cdTipoRegistro (only when IRRF is checked),
    ''' and the operator is loaded when it is non-zero. When no row is read the fields stay empty,
    ''' which mskcdSubTopico_Leave treats as a new subtopic.
    ''' </summary>
    Private Sub LeituraSubTopico()

        Dim lfrsTopico As DAORecordset = Nothing
        Dim lfMarcado As Object = Nothing, lfItem As Int32

        Dim lfLinha1 As String = ""
        Dim lfLinha2 As String = ""

        Try

            txtdsSubTopico.Clear()
            txtnaSubTopico.Clear()

            If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                FROM DirfTopico
                WHERE dtAnoBase = {0}
                    AND cdTopico = {1}
                    AND cdSubTopico = {2}", glfAnoBase, Val(mskcdTopico.Text), Val(mskcdSubTopico.Text)), 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsTopico) Then Exit Sub

            'Caso existir o tópico e subtópico digitadoS na tabela dirftopico
            'Carrega a descrição na variável de contole txtdesscricao.text

            If lfrsTopico.EOF = False Then

                txtnaSubTopico.Text = CStr(If(IsNull(lfrsTopico("naTopico").Value), " ", lfrsTopico("naTopico").Value))
                txtdsSubTopico.Text = CStr(If(IsNull(lfrsTopico("DsTopico").Value), " ", lfrsTopico("DsTopico").Value))
                chkImpressao.Value = If(lfrsTopico("inImpressao").Value = "S", 1, 0)
                chkIRRF.Value = If(lfrsTopico("inIRRF").Value = "S", 1, 0)
                ' -1 is the default selection, so the combo ends up empty when IRRF is unchecked,
                ' the type is blank or no item matches.
                lfMarcado = -1

                'Caso o inIRRF estiver selecionado retorna T como no banco
                'Caso tiver, identifica se existir alguma subtopico com esse IRRF e retorna o seu descritivo completo
                'Preenchendo a variavel de controle do combo mskTipoFormatacao e habilitando o Subtopico

                If Val(mskAnoBase.Text) >= 2010 Then
                    If Trim(CStr(lfrsTopico("cdTipoRegistro").Value)) <> "" And chkIRRF.Value = 1 Then

                        lfLinha1 = UCase(Trim(CStr(lfrsTopico("cdTipoRegistro").Value)))

                        For lfItem = 0 To cboTipoFormatacao.ListCount - 1
                            ' The item's code is the text before the first hyphen, trimmed and
                            ' upper-cased. For 'RTPP - Rendimentos ...', Left(text, 5) gives 'RTPP
                            ' ' and Trim gives 'RTPP', the same code Grava stores. Matching by
                            ' code rather than by index keeps working although sugAlimentaCombo
                            ' adds items for years from 2012.
                            lfLinha2 = UCase(Trim(Left(cboTipoFormatacao.List(lfItem), InStr(1, cboTipoFormatacao.List(lfItem), "-", CompareMethod.Text) - 1)))
                            If lfLinha1 = lfLinha2 Then
                                lfMarcado = lfItem
                                Exit For
                            End If
                        Next

                    End If
                    cboTipoFormatacao.ListIndex = CInt(lfMarcado)
                    mskcdOperadora.Clear()

                    If Not IsNull(lfrsTopico("cdOperadora").Value) AndAlso Val(lfrsTopico("cdOperadora").Value) <> 0 Then
                        mskcdOperadora.Text = CStr(lfrsTopico("cdOperadora").Value)
                        mskcdOperadora.Description = BuscaDescricao("OperadoraConvenio", mskcdOperadora.Text, "cdOperadora", "dsOperadora", "")
                    End If
                End If

                ' HabilitaVerbas runs after the type and flags are loaded, so the verba frame and
                ' operator field match the saved row.
                HabilitaVerbas()

            End If

        Finally
            If lfrsTopico IsNot Nothing Then
                lfrsTopico.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' For years from 2010, the OPSE type disables the verba frame together with the grid and
    ''' month. The operator field is enabled only when IRRF is checked, the type is OPSE, RTPSE or
    ''' RDTPSE, and impression is checked. Before 2010 the operator field is always disabled and the
    ''' frame is left as it is. A disabled operator field is cleared with its description, so
    ''' falling out of those conditions discards the operator.
    ''' </summary>
    Private Sub HabilitaVerbas()

        If Val(mskAnoBase.Text) >= 2010 Then

            If Mid(cboTipoFormatacao.Text, 1, 4) = "OPSE" Then
                If chkImpressao.Enabled Then
                    ' Focus moves to the impression box because the verba frame that would follow
                    ' is about to be disabled.
                    supVoltaCampo(chkImpressao)
                End If
                frmVerbas.Enabled = False
            Else
                frmVerbas.Enabled = True
            End If

            tgrnrCampo.Enabled = frmVerbas.Enabled
            mskMes.Enabled = frmVerbas.Enabled

            mskcdOperadora.Enabled = ((chkIRRF.Value = 1 And (Mid(cboTipoFormatacao.Text, 1, 4) = "OPSE" Or Mid(cboTipoFormatacao.Text, 1, 5) = "RTPSE" Or Mid(cboTipoFormatacao.Text, 1, 6) = "RDTPSE")) And chkImpressao.Value = 1)
        Else
            mskcdOperadora.Enabled = False
        End If

        If mskcdOperadora.Enabled = False Then
            mskcdOperadora.Clear()
            mskcdOperadora.Description = ""
        End If

    End Sub
    ''' <summary>
    ''' Reads the DirfTopico rows of the topic for glfAnoBase and fills the abbreviation and
    ''' description from the first row returned, with Null becoming a single space. With no rows
    ''' both fields stay cleared, which mskcdTopico_Leave treats as a new topic.
    ''' </summary>
    Private Sub LeituraTopico()

        Dim lfrsTopico As DAORecordset = Nothing

        Try

            txtdsTopico.Clear()
            txtnaTopico.Clear()

            If Not supCreateRecordset(String.Format("SELECT *
                    FROM DirfTopico
                    WHERE dtAnoBase = {0}
                        AND cdTopico = {1}", glfAnoBase, Val(mskcdTopico.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsTopico) Then Exit Sub

            If lfrsTopico.EOF = False Then
                txtnaTopico.Text = CStr(If(IsNull(lfrsTopico("naTopico").Value), " ", lfrsTopico("naTopico").Value))
                txtdsTopico.Text = CStr(If(IsNull(lfrsTopico("DsTopico").Value), " ", lfrsTopico("DsTopico").Value))
            End If

        Finally
            If lfrsTopico IsNot Nothing Then
                lfrsTopico.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' An empty or zero year is refilled from glfAnoBase on entry.
    ''' </summary>
    Public Sub mskAnoBase_Enter()

        Try

            If Val(mskAnoBase.Text) = 0 Then mskAnoBase.Text = CStr(glfAnoBase)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Validates and fixes the base year. Before 2010 the type combo is disabled and cleared. The
    ''' year is then stored in glfAnoBase, the field is locked and the combo is rebuilt for that
    ''' year. The year must already have DirfTopico rows; otherwise the user is told to install it
    ''' and the field is reopened. For years from 2010 the table must also expose at least 9 fields,
    ''' or glfAnoBase is reset to 0.
    ''' </summary>
    Public Sub mskAnoBase_Leave()

        Dim lfrsBase As DAORecordset = Nothing, lfrsDirfTopico As DAORecordset = Nothing

        Try

            If supValidaCampo(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub

            If Val(mskAnoBase.Text) < 2010 Then
                lblTipoFormatacao.Enabled = False
                cboTipoFormatacao.Enabled = False
                cboTipoFormatacao.ListIndex = -1
            Else
                If chkIRRF.Enabled = 1 Then
                    lblTipoFormatacao.Enabled = True
                    cboTipoFormatacao.Enabled = True
                End If
                If Val(mskAnoBase.Text) < 2010 Then
                    ' Caso o Ano Base seja menor que 2010, verifica se a Tabela DirfValor existe
                    If Not supCreateRecordset(String.Format("SELECT COUNT(*) AS numero
                            FROM sysobj ects
                            WHERE Name = 'DirfValor{0}'", Val(mskAnoBase.Text)), 0, glbDataBaseEmpresa,
                            glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsBase) Then Exit Sub

                    ' Caso não existir, informa que o programa DIRF deve ser executado
                    If lfrsBase("Numero").Value = 0 Then
                        supSMsgBox("Não foi executado o processo de Atualização dos Valores da Dirf/Comprovante! Execute esta rotina antes de tentar efetuar alterações!", vbInformation)
                        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
                        glfNaoTemTabelas = True
                    End If

                End If
            End If
            ' glfAnoBase changes before the installation checks, so when the year has no
            ' DirfTopico rows glfAnoBase keeps the rejected year while the field is reopened.
            glfAnoBase = CShort(Val(mskAnoBase.Text))

            mskAnoBase.Enabled = False
            ' Rebuilt here because the item list depends on the year, with extra items from 2012.
            sugAlimentaCombo()

            If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                    FROM DirfTopico
                    WHERE DtAnoBase = {0}", glfAnoBase), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma,
                    lfrsDirfTopico) Then Exit Sub

            If lfrsDirfTopico.EOF Then
                supSMsgBox("Instalação não encontrada. Se desejar, instale pelo programa Especial 15.", vbInformation)
                mskAnoBase.Enabled = True
                supSelecionaCampo(mskAnoBase)
                supVoltaCampo(mskAnoBase)
                Exit Sub
            Else
                If Val(mskAnoBase.Text) >= 2010 AndAlso lfrsDirfTopico.Fields.Count < 9 Then
                    supSMsgBox("Para o ano de 2010, é necessário executar o programa Especial 15 para que a estrutura de banco de dados seja gerada corretamente!", vbInformation)
                    glfAnoBase = 0
                    mskAnoBase.Enabled = True
                    supVoltaCampo(mskAnoBase)
                    Exit Sub
                End If
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            If lfrsBase IsNot Nothing Then
                lfrsBase.Close()
            End If
            If lfrsDirfTopico IsNot Nothing Then
                lfrsDirfTopico.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' The subtopic check boxes become usable only once year and topic are filled.
    ''' </summary>
    Public Sub mskcdSubTopico_Enter()

        Try

            If supCampoPreenchido(mskAnoBase) = False Then Exit Sub
            If supCampoPreenchido(mskcdTopico) = False Then Exit Sub

            chkImpressao.Enabled = True
            chkIRRF.Enabled = True
            chkResequenceia.Enabled = True

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Starts the grid over for each subtopic. A non-zero code loads the row; an empty abbreviation
    ''' means a new subtopic, so focus goes to that field. An existing subtopic locks topic and
    ''' subtopic and looks up the months with verbas: exactly one month is pre-filled, several leave
    ''' the choice to the user and stop before Grava is enabled, and none leaves the month as it is.
    ''' A zero or empty code clears the subtopic texts and keeps focus on the field.
    ''' </summary>
    Public Sub mskcdSubTopico_Leave()

        Dim lfrsNovo As DAORecordset = Nothing

        Try

            If supValidaCampo(mskcdSubTopico) = False Then Exit Sub

            ReDim glfTabelaCampo(0)
            tgrnrCampo.Rows = 0

            If Val(mskcdSubTopico.Text) <> 0 Then

                LeituraSubTopico()

                ' LeituraSubTopico writes a single space for Null, so an empty abbreviation here
                ' means no row was read.
                If txtnaSubTopico.Text = "" Then
                    supVoltaCampo(txtnaSubTopico)
                    Exit Sub
                End If

                mskcdTopico.Enabled = False
                mskcdSubTopico.Enabled = False

                ' Busca Mês ou um subtópico para o mês com N° Subtópico menor

                If Not supCreateRecordset(String.Format("SELECT distinct nrmes
                            FROM DirfVerbaTopico
                            WHERE dtAnoBase = {0}
                                AND cdTopico = {1}
                                AND cdsubTopico = {2}", glfAnoBase, Val(mskcdTopico.Text), Val(mskcdSubTopico.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsNovo) Then
                    Exit Sub
                End If

                If lfrsNovo.EOF = False Then
                    If lfrsNovo.RecordCount = 1 Then
                        mskMes.Text = CStr(lfrsNovo("nrMes").Value)
                    Else
                        VB6Methods.DoEvents6()
                        Exit Sub
                    End If
                End If

                If mskMes.Enabled = True Then
                    supVoltaCampo(mskMes)
                End If

                sbbButtonBar.Buttons.Item("Grava").Enabled = True

            Else
                txtnaSubTopico.Clear()
                txtdsSubTopico.Clear()
                tgrnrCampo.Refresh(0)
                supVoltaCampo(mskcdSubTopico)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            If lfrsNovo IsNot Nothing Then
                lfrsNovo.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Codes 1 and 2 are refused: any non-zero value under 3 is rejected (e.g. 2), while 3 passes.
    ''' A known topic locks the field and moves on to the subtopic; an unknown one sends focus to
    ''' its abbreviation. When the code differs from glfTopicoAnt, the subtopic fields, array and
    ''' grid are cleared.
    ''' </summary>
    Public Sub mskcdTopico_Leave()

        Try

            If supValidaCampo(mskcdTopico) = False Then Exit Sub

            If Val(mskcdTopico.Text) <> 0 Then

                If Val(mskcdTopico.Text) < 3 Then
                    supSMsgBox("Os Tópicos 1 e 2 estão reservados para a Fonte Pagadora e Beneficiário!", vbExclamation)
                    supVoltaCampo(mskcdTopico)
                    ' Leaving here also leaves glfTopicoAnt and Grava untouched.
                    Exit Sub
                End If

                LeituraTopico()

                If txtnaTopico.Text = "" Then
                    supVoltaCampo(txtnaTopico)
                Else
                    mskcdTopico.Enabled = False
                    supVoltaCampo(mskcdSubTopico)
                End If

            Else
                supVoltaCampo(mskcdTopico)
            End If

            ' This also runs for a zero code; glfTopicoAnt then becomes 0 and Grava is enabled.
            If Val(mskcdTopico.Text) <> glfTopicoAnt Then
                mskcdSubTopico.Clear()
                txtdsSubTopico.Clear()
                txtnaSubTopico.Clear()
                ReDim glfTabelaCampo(0)
                tgrnrCampo.Rows = 0
            End If
            glfTopicoAnt = CShort(Val(mskcdTopico.Text))
            sbbButtonBar.Buttons.Item("Grava").Enabled = True

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Accepts months 0 to 13. A blank becomes 0, shown as 'Quando ocorrer'; 13 is shown as 'Mês do
    ''' Décimo'; 1 to 12 get their name from MesExtenso; anything above 13 is refused. The month's
    ''' verbas are then appended to glfTabelaCampo, a blank row is added, the cursor is placed on it
    ''' and the month is locked. Appending relies on the array having been reset by
    ''' mskcdSubTopico_Leave, mskcdTopico_Leave or Limpa.
    ''' </summary>
    Public Sub mskMes_Leave()

        Dim lfrsVerbas As DAORecordset = Nothing

        Try

            If supValidaCampo(mskMes) = False Then Exit Sub

            If Trim(mskMes.Text) = "" Then mskMes.Text = "0"
            If Val(mskMes.Text) > 13 Then
                supSMsgBox("Mês inválido!", vbExclamation)
                supVoltaCampo(mskMes)
                Exit Sub
            ElseIf mskMes.Text = "0" Then
                mskMes.Description = "Quando ocorrer"
            ElseIf mskMes.Text = "13" Then
                mskMes.Description = "Mês do Décimo"
            Else
                mskMes.Description = MesExtenso(CShort(Val(mskMes.Text)))
            End If

            If Not supCreateRecordset(
                String.Format("SELECT *
                    FROM DirfVerbaTopico
                    WHERE dtAnoBase = {0}
                        AND cdTopico = {1}
                        AND cdSubTopico = {2}
                        AND nrMes = {3}
                    ORDER BY cdVerba ", glfAnoBase, Val(mskcdTopico.Text), Val(mskcdSubTopico.Text), Val(mskMes.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsVerbas) Then Exit Sub

            If lfrsVerbas.EOF = False Then

                Do While lfrsVerbas.EOF = False
                    ' Each record grows the array and the grid by one. For example, three verbas
                    ' give UBound 3, and IncluiNovaLinha below makes it 4, with row 4 blank.
                    ReDim Preserve glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1) + 1)
                    glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1)).campo1 = CStr(lfrsVerbas("cdVerba").Value)
                    glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1)).campo2 = Procuraverba(CStr(lfrsVerbas("cdVerba").Value), " ")
                    With glfTabelaCampo(VB6ArrayMethods.UBound6(glfTabelaCampo, 1))
                        ' A Null operation is shown as '+'.
                        .campo3 = CStr(If(IsNull(lfrsVerbas("inOperacao").Value), "+", lfrsVerbas("inOperacao").Value))
                    End With
                    tgrnrCampo.Rows = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                    tgrnrCampo.RowIndex = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                    lfrsVerbas.MoveNext()
                Loop
                tgrnrCampo.Refresh(0)
                IncluiNovaLinha()
            Else

                IncluiNovaLinha()

            End If

            ' The cursor goes to the blank last row, in the code column, only when the grid can be
            ' edited.
            If tgrnrCampo.Editable And tgrnrCampo.Enabled Then
                tgrnrCampo.RowIndex = VB6ArrayMethods.UBound6(glfTabelaCampo, 1)
                tgrnrCampo.ColumnIndex = 1
            End If

            sbbButtonBar.Buttons.Item("Grava").Enabled = True
            mskMes.Enabled = False

            supVoltaCampo(tgrnrCampo)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            If lfrsVerbas IsNot Nothing Then
                lfrsVerbas.Close()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Reports whether DirfAcerto has any row for glfAnoBase, narrowed by topic and subtopic when
    ''' they are given; ('5', '') appends only ' AND cdTopico = 5'. A failed query returns False,
    ''' the same result as having no rows.
    ''' </summary>
    Private Function Tem_Acerto(ByVal pTopico As String, ByVal pSubTopico As String) As Boolean

        Dim lfrsAcerto As DAORecordset = Nothing

        Try

            Dim lfSelect As String

            lfSelect = String.Format("SELECT TOP 1 *
                    FROM DirfAcerto
                    WHERE dtAnoBase = {0}", glfAnoBase)

            If pTopico <> "" Then
                lfSelect = lfSelect & String.Format(" AND cdTopico = {0}", Val(pTopico))
            End If
            If pSubTopico <> "" Then
                lfSelect = lfSelect & String.Format(" AND cdSubTopico = {0}", Val(pSubTopico))
            End If

            If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsAcerto) Then
                Return False
            End If

            If lfrsAcerto.EOF = False Then
                Return True
            Else
                Return False
            End If

        Finally
            If lfrsAcerto IsNot Nothing Then
                lfrsAcerto.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Column 2 holds the looked-up description, so clicks there are redirected to the code column.
    ''' </summary>
    Public Sub tgrnrCampo_Click()

        Try

            If tgrnrCampo.ColumnIndex = 2 Then tgrnrCampo.ColumnIndex = 1

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Looks up a verba through ConsultaTabela. supTGItemSelect writes the choice into the current
    ''' cell, and glbItemSelect is reset to Null so a later check does not see the old value.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' The grid asks for the text of each cell. Column 1 is the code, column 2 the description and
    ''' column 3 the operation, all read from glfTabelaCampo(Row). Nothing is returned while the
    ''' grid's RowIndex is 0.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Int32, ByRef Col As Int16, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try

            If tgrnrCampo.RowIndex = 0 Then Exit Sub

            Select Case Col
                Case 1
                    Value = glfTabelaCampo(Row).campo1
                Case 2
                    Value = glfTabelaCampo(Row).campo2
                Case 3
                    Value = glfTabelaCampo(Row).campo3
            End Select

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' New rows are always appended at the end; the Row argument is not used.
    ''' </summary>
    Public Sub tgrnrCampo_RowInsert(ByVal Row As Int32)

        Try

            IncluiNovaLinha()

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Row deletion follows the Exclui button's enabled state, and excluilinha removes the row at
    ''' RowIndex rather than the one in the Row argument.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Int32)

        Try

            'Exclui a linha do grid

            If sbbButtonBar.Buttons.Item("Exclui").Enabled = False Then Exit Sub

            excluilinha()

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub tgrnrCampo_Leave()

        Try

            supValidaCampo(tgrnrCampo)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Column 1 checks a new verba code. For the type codes listed in the condition (RTPP, ESPP and
    ''' the others), a code found as a discount verba of a TIPOFUNDOPREVIDENCIA row with cdTipoPlano
    ''' = 2 is refused. An unchanged code is accepted as is. An empty code on a row other than the
    ''' last deletes that row. A code already on another row, or one without a description, is
    ''' refused. Accepted codes are stored with operation '+'. Column 3 accepts only '+' or '-'.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Int32, ByRef Col As Int16, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        Dim lfField As Int32, lfrsDirfFundoPrevidencia As DAORecordset = Nothing

        Try

            If supValidaCampo(tgrnrCampo) = False Then Exit Sub

            Select Case Col
                Case 1

                    If (Left(cboTipoFormatacao.Text, 4) = "RTPP" Or Left(cboTipoFormatacao.Text, 4) = "RTPP" Or Left(cboTipoFormatacao.Text, 4) = "RTFA" Or Left(cboTipoFormatacao.Text, 4) = "RTSP" Or
                        Left(cboTipoFormatacao.Text, 4) = "RTEP" Or Left(cboTipoFormatacao.Text, 4) = "ESPP" Or Left(cboTipoFormatacao.Text, 4) = "ESFA" Or Left(cboTipoFormatacao.Text, 4) = "ESSP" Or
                        Left(cboTipoFormatacao.Text, 4) = "ESEP") And Val(Value) > 0 Then

                        If Not supCreateRecordset(String.Format("SELECT tfp.nrCNPJ, tfp.dsFundoPrevidencia
                                FROM TIPOFUNDOPREVIDENCIA tfp
                                WHERE (tfp.cdVerbaDescFolha = {0}
                                        OR tfp.cdVerbaDescFerias = {1}
                                        OR tfp.cdVerbaDesc13Slr = {2})
                                    AND cdTipoPlano = 2 ", Val(Value), Val(Value), Val(Value)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsDirfFundoPrevidencia) Then Exit Sub

                        If lfrsDirfFundoPrevidencia.EOF = False Then
                            supSMsgBox("A verba informada para este tópico, somente poderá ser parametrizada com as verbas de Fundo de Previdência que não sejam o RPPS Principal. ", vbInformation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    If glfTabelaCampo(Row).campo1 = Value Then Exit Sub
                    ' On the last row an empty code falls through and is stored, so the blank
                    ' entry row stays blank.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(glfTabelaCampo, 1) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If
                    Else

                        For lfField = 1 To VB6ArrayMethods.UBound6(glfTabelaCampo, 1)

                            ' Duplicates are compared by numeric value, so '010' on one row and
                            ' '10' on another count as the same verba.
                            If Val(glfTabelaCampo(lfField).campo1) = Val(Value) And lfField <> Row Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        Next

                        ' An empty result from Procuraverba means the verba is not registered; the
                        ' description is written to the row before that test.
                        glfTabelaCampo(Row).campo2 = Procuraverba(CStr(Val(Value)), " ")

                        If glfTabelaCampo(Row).campo2 = "" Then
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    If glfTabelaCampo(Row).campo1 <> Value Then glfTabelaCampo(Row).campo3 = "+"
                    glfTabelaCampo(Row).campo1 = Value
                    glfTabelaCampo(Row).campo3 = "+"

                Case 3

                    ' An empty operation on a row other than the last is accepted without changing
                    ' campo3.
                    If Value = "" Then
                        If Row < VB6ArrayMethods.UBound6(glfTabelaCampo, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If

                    If Value <> "-" And Value <> "+" Then
                        supSMsgBox("Operação inválida!", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfTabelaCampo(Row).campo3 = Value

            End Select

            ' Refreshes the grid so the new description and operation are shown.
            tgrnrCampo.Refresh(0)

        Catch e As Exception
            supTrataErro(Err, Nothing)

        Finally
            If lfrsDirfFundoPrevidencia IsNot Nothing Then
                lfrsDirfFundoPrevidencia.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The description is required only once a subtopic code exists; the other three text Leave
    ''' handlers apply the same rule to their own code fields.
    ''' </summary>
    Public Sub txtdsSubTopico_Leave()

        Try

            If supValidaCampo(txtdsSubTopico) = False Then Exit Sub

            If mskcdSubTopico.Text <> "" Then
                supCampoPreenchido(txtdsSubTopico)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub txtdsTopico_Leave()

        Try

            If supValidaCampo(txtdsTopico) = False Then Exit Sub

            If mskcdTopico.Text <> "" Then
                supCampoPreenchido(txtdsTopico)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub txtnaSubTopico_Leave()

        Try

            If supValidaCampo(txtnaSubTopico) = False Then Exit Sub

            If mskcdSubTopico.Text <> "" Then
                supCampoPreenchido(txtnaSubTopico)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub txtnaTopico_Leave()

        Try

            If supValidaCampo(txtnaTopico) = False Then Exit Sub

            If mskcdTopico.Text <> "" Then
                supCampoPreenchido(txtnaTopico)
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Reports whether the per-year values table (DirfValor followed by pAno) has any row, narrowed
    ''' by topic and, only when a topic is given, by subtopic. For example, topic '5' and subtopic
    ''' '2' add ' WHERE cdTopico = 5 AND cdSubTopico = 2'. A failed query returns False.
    ''' </summary>
    Private Function Tem_DIRF_Gerada_Topico_SubTopico(ByVal pAno As Int16, ByVal pTopico As String, ByVal pSubTopico As String) As Boolean

        Dim lfrsDirfValor As DAORecordset = Nothing

        Try

            Dim lfSelect As String

            lfSelect = String.Format("SELECT TOP 1 *
                    FROM DirfValor{0}", pAno)
            If pTopico <> "" Then
                lfSelect = lfSelect & String.Format(" WHERE cdTopico = {0}", Val(pTopico))
                If pSubTopico <> "" Then
                    lfSelect = lfSelect & String.Format(" AND cdSubTopico = {0}", Val(pSubTopico))
                End If
            End If

            If Not supCreateRecordset(lfSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbRSSnapshot, glbPlataforma, lfrsDirfValor) Then
                Return False
            End If

            If lfrsDirfValor.EOF = False Then
                Return True
            Else
                Return False
            End If

        Finally
            If lfrsDirfValor IsNot Nothing Then
                lfrsDirfValor.Close()
            End If
        End Try

    End Function
    ''' <summary>
    ''' Rebuilds the type list from scratch. Each item starts with its code followed by ' - ', which
    ''' Grava and LeituraSubTopico split on. For years from 2012 three extra items are inserted
    ''' before the RRA items, so item positions differ by year and saved types are matched by code.
    ''' </summary>
    Private Sub sugAlimentaCombo()
        cboTipoFormatacao.Clear()
        cboTipoFormatacao.AddItem("RTRT - Rendimentos Tributáveis - Rendimento Tributável", -1)
        cboTipoFormatacao.AddItem("RTPO - Rendimentos Tributáveis - Dedução - Previdência Oficial", -1)
        cboTipoFormatacao.AddItem("RTPP - Rendimentos Tributáveis - Dedução - Previdência Privada", -1)
        cboTipoFormatacao.AddItem("RTDP - Rendimentos Tributáveis - Dedução - Dependentes", -1)
        cboTipoFormatacao.AddItem("RTPA - Rendimentos Tributáveis - Dedução - Pensão Alimentícia", -1)
        cboTipoFormatacao.AddItem("RTIRF - Rendimentos Tributáveis - Imposto de Renda Retido na Fonte", -1)
        cboTipoFormatacao.AddItem("CJAC - Compensação de Imposto por Decisão Judicial - Ano-Calendário", -1)
        cboTipoFormatacao.AddItem("CJAA - Compensação de Imposto por Decisão Judicial - Anos Anteriores", -1)
        cboTipoFormatacao.AddItem("ESRT - Tributação com Exigibilidade Suspensa - Rendimento Tributável", -1)
        cboTipoFormatacao.AddItem("ESPO - Tributação com Exigibilidade Suspensa - Dedução - Previdência Oficial", -1)
        cboTipoFormatacao.AddItem("ESPP - Tributação com Exigibilidade Suspensa - Dedução - Previdência Privada", -1)
        cboTipoFormatacao.AddItem("ESDP - Tributação com Exigibilidade Suspensa - Dedução - Dependentes", -1)
        cboTipoFormatacao.AddItem("ESPA - Tributação com Exigibilidade Suspensa - Dedução - Pensão Alimentícia", -1)
        cboTipoFormatacao.AddItem("ESIR - Tributação com Exigibilidade Suspensa - Dedução - Imposto de Renda Retido na Fontes", -1)
        cboTipoFormatacao.AddItem("ESDJ - Tributação com Exigibilidade Suspensa - Depósito Judicial", -1)
        cboTipoFormatacao.AddItem("RIDAC - Rendimentos Isentos - Diária e Ajuda de Custo", -1)
        cboTipoFormatacao.AddItem("RIIRP - Rendimentos Isentos - Indenizações por Rescisão de Contrato de Trabalho, inclusive a título de PDV", -1)
        cboTipoFormatacao.AddItem("RIAP - Rendimentos Isentos - Abono Pecuniário", -1)
        cboTipoFormatacao.AddItem("RIMOG - Rendimentos Isentos - Pensão, Aposentadoria ou Reforma por Moléstia Grave", -1)
        cboTipoFormatacao.AddItem("RIP65 - Rendimentos Isentos - Parcela isenta de Aposentadoria para Maiores de 65 anos", -1)
        cboTipoFormatacao.AddItem("RIL96 - Rendimentos Isentos - Lucros e Dividendos pagos a partir de 1996", -1)
        cboTipoFormatacao.AddItem("RIPTS - Rendimentos Isentos - Valores pagos a titular ou sócio ou empresa de pequeno porta, exceto pró-labore e aluguéis", -1)
        cboTipoFormatacao.AddItem("RIO - Rendimentos Isentos - Outros", -1)
        If Val(mskAnoBase.Text) >= 2012 Then
            cboTipoFormatacao.AddItem("RIVC - Rendimentos Isentos - Benefícios Indiretos e Reembolso de Despesa - Voluntário da Copa", -1)
            cboTipoFormatacao.AddItem("RIBMR - Rendimentos Isentos - Bolsa de Estudo Recebida por Médico-Residente", -1)
            cboTipoFormatacao.AddItem("RICAP - Rendimentos Isentos - Complementação de aposentadoria de previdência", -1)
        End If

        cboTipoFormatacao.AddItem("RRARTRT - Rendimentos Tributáveis - Rendimento Tributável", -1)
        cboTipoFormatacao.AddItem("RRADAJUD - Despesa com ação judicial", -1)
        cboTipoFormatacao.AddItem("RRARTPO - Rendimentos Tributáveis - Dedução - Previdência Oficial", -1)
        cboTipoFormatacao.AddItem("RRARTPA - Rendimentos Tributáveis - Dedução - Pensão Alimentícia", -1)
        cboTipoFormatacao.AddItem("RRARTIRF - Rendimentos Tributáveis - Imposto de Renda Retido na Fonte", -1)
        cboTipoFormatacao.AddItem("RRARIMOG - Rendimentos Isentos - Pensão, Aposentadoria ou Reforma por Moléstia Grave", -1)
        cboTipoFormatacao.AddItem("RRAQTMES - Quantidade de meses", -1)
        cboTipoFormatacao.AddItem("OPSE - Operadora de Plano Privado de assistência a Saúde - Coletivo Empresarial", -1)
        cboTipoFormatacao.AddItem("RTPSE - Reembolso do Titular do Plano de saúde - Coletivo Empresarial", -1)
        cboTipoFormatacao.AddItem("RDTPSE - Reembolso do Dependente do Plano de saúde - Coletivo Empresarial", -1)

    End Sub

    ''' <summary>
    ''' The form passed in is handed on to SUControlador.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

#End Region

#Region " Propriedades dos controles "

    ''' <summary>
    ''' These are declared WithEvents so tgrnrCampo_Fetch and tgrnrCampo_CellValidate can bind to
    ''' the grid through their Handles clauses.
    ''' </summary>
    Public WithEvents cboTipoFormatacao As ISUComboBox
    Public WithEvents mskMes As ISUMask
    Public WithEvents tgrnrCampo As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents chkImpressao As ISUCheckBox
    Public WithEvents mskcdTopico As ISUMask
    Public WithEvents chkIRRF As ISUCheckBox
    Public WithEvents mskAnoBase As ISUMask
    Public WithEvents lblTipoFormatacao As ISULabel
    Public WithEvents chkResequenceia As ISUCheckBox
    Public WithEvents mskcdOperadora As ISUMask
    Public WithEvents mskcdSubTopico As ISUMask
    Public WithEvents txtnaTopico As ISUMask
    Public WithEvents txtdsTopico As ISUMask
    Public WithEvents txtnaSubTopico As ISUMask
    Public WithEvents txtdsSubTopico As ISUMask
    Public WithEvents frmVerbas As ISUFrame

#End Region


End Class

#End Region
