' Edits, for integration type 1, which launch-information levels of a chosen register type are
' flagged "Sim" or "Não" in ICEstruturaLancamentoRegistro, and prints them as a report. Control
' runs in a fixed order. Form_Load fills the period from the first ICTipo row whose inSituacao is
' A or F. Leaving mskNrAnoExercicio checks that period and locks it. Leaving mskTipoRegistro
' checks the type, locks it and calls subMontaGrid to load locTabelaCampos. The grid is unbound:
' Fetch reads locTabelaCampos by row, CellValidate writes column 2 back, and Grava turns each row
' into an UPDATE inside one transaction.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUGRID
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Public Class frmInformacoesLancamento

    '--------------------------------------------------------------------
    ' Funções/Procedimentos Utilizados Neste Modulo
    '
    '   Rotinas Locais
    '   subMontaGrid
    '   subLimpaForm
    '
    '   Rotinas de Biblioteca
    '   supValidaCampo
    '   supCampoPreenchido
    '   supInicializaRelatorio
    '   supImprimeLinha
    '   supMontaLinha
    '   supFinalizaRelatorio
    '   supLogAtualizacao
    '   supVerificaAutorizacao
    '   supConsultaTabela
    '   supSMsgBox
    '   supVoltaCampo
    '   supLimpaForm
    '   
    ' Obs.: Existem outras rotinas de Biblioteca que são
    '       utilizadas neste modulo, porém estão definidas
    '       nas Bibliotecas que são carregadas por
    '       default em todos os módulos deste Software
    '--------------------------------------------------------------------

    Dim locTabelaCampos() As typQualquer
    ''' <summary>
    ''' Set from BuscaOrganogramaContabilNovo in msknrAnoExercicio_Leave, and only when the period's
    ''' situation is none of A, F, E or null. Nothing else in this class reads it.
    ''' </summary>
    Dim glfCdOrganogramaContabil As Short

    ''' <summary>
    ''' Set True when no ICTipo row with situation A or F exists, so that Form_Activate closes the
    ''' form once it is shown. It is cleared when a period is found.
    ''' </summary>
    Dim locPrimeiraVez As Boolean
    ''' <summary>
    ''' Holds the formatted month/year that Load, Enter and subLimpaForm place in mskNrAnoExercicio.
    ''' It is written in this class but not read.
    ''' </summary>
    Dim locDataInicial As String

    ''' <summary>
    ''' Shared ICTipo recordset, reopened by Form_Load, by the Enter and Leave handlers of
    ''' mskNrAnoExercicio and by subLimpaForm. The Leave handler reads its INSITUACAO column to
    ''' enable or block saving.
    ''' </summary>
    Dim snpTipoIntegracao As DAORecordset
    'local que guarda a mensagem de integração não encontrada
    Dim locMensagem As String

    ''' <summary>
    ''' Returns cdTipoIntegracao of the first ICTipo row flagged inIntegracaoPadrao = -1, or 0 when
    ''' the query fails or no row matches.
    ''' </summary>
    Function RetornaIntegracaoPadrao() As Short
        Dim lSql As String = "SELECT cdTipoIntegracao FROM ICTipo WHERE inIntegracaoPadrao = -1"

        RetornaIntegracaoPadrao = 0

        If Not supCreateRecordset(lSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Forward, glbPlataforma) Then Exit Function

        If Not glbSnapShot.EOF Then
            RetornaIntegracaoPadrao = glbSnapShot("cdTipoIntegracao").Value
        End If

        glbSnapShot.Close()
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Métodos Form"

    '--------------------------------------------------------------------
    Private Sub msknrAnoExercicio_ButtonClick() _
                                                Handles mskNrAnoExercicio.ButtonClick

        ' Opens the library lookup for periods. The glb* globals set below are its input, and the
        ' chosen value comes back in glbItemSelect.
        Try

            DoEvents6()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'prioriza biblioteca empresa
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Mês e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno inSituacao"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Data] [Situação]"
            glbRetorno = "MesAno"

            ' Builds the period as MM/YYYY text. Month 3 and year 2024 give '03/2024'; month 11
            ' gives '011/2024', whose rightmost 7 characters are '11/2024'. glbRetorno names this
            ' MesAno column as the value returned.
            glbSQL = "SELECT " &
                     "RIGHT('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) AS MesAno, " &
                     "inSituacao " &
                     "FROM ICTipo"

            ' Newest periods first, so the most recent year and month head the list.
            glbSQL = glbSQL & " order by nrAnoExercicio Desc, nrMesExercicio Desc"

            ' Esta função monta uma consulta sql com todos as tabelas linkadas que
            ' possuam campos ou parte com os parametros definidos e retorna sua chave
            ' de identificação.
            supConsultaTabela("", Nothing)

            ' A non-empty selection fills the field, and TAB moves focus out, which runs
            ' msknrAnoExercicio_Leave to validate it. glbItemSelect is reset so a later lookup
            ' does not see the old pick.
            If glbItemSelect <> "" Then
                mskNrAnoExercicio.Text = Format6(glbItemSelect, "MMYYYY", 0, 0)
                glbItemSelect = Null6

                SendKeys("{TAB}", False)
            Else
                ' Lookup closed without a choice: focus goes back to the field and the pointer is
                ' restored.
                supVoltaCampo(mskNrAnoExercicio)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------
    Private Sub msknrAnoExercicio_Enter() Handles mskNrAnoExercicio.Enter
        ' Fills an empty field on entry, but only when ICTipo has a default row for integration
        ' type 1. The value then comes from the first ICTipo row with situation A or F, as in
        ' Form_Load.
        Try
            If Trim(mskNrAnoExercicio.Text) = "" Then
                glbSQL = "Select * from IcTipo"
                glbSQL = glbSQL & " where cdTipoIntegracao = 1"
                glbSQL = glbSQL & " and inIntegracaoPadrao = -1 "
                'data inicial da folha
                glbSQL = glbSQL & " order by nrAnoExercicio desc"

                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                   SULibrary.TipoRecordset.Forward, glbPlataforma)

                If Not glbSnapShot.EOF Then
                    glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F')"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                              SULibrary.TipoRecordset.Forward, glbPlataforma, snpTipoIntegracao) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' Month and year are padded to 00 and 0000 before joining, so month 3 of 2024
                    ' becomes 03/2024.
                    mskNrAnoExercicio.Text =
                        Format6(Format6(snpTipoIntegracao("nrMesExercicio").Value, "00", 0, 0) & "/" &
                                Format6(snpTipoIntegracao("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)
                    locDataInicial = mskNrAnoExercicio.FormattedText
                End If
                glbSnapShot.Close()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------
    Private Sub msknrAnoExercicio_Leave() Handles mskNrAnoExercicio.Leave
        ' Checks the typed period in a fixed order: field validity, then the ICTipo lookup for
        ' integration type 1, then the date range, then whether the period exists, and finally its
        ' situation, which decides whether Grava is available. Each failure shows a message and
        ' returns focus to the field.
        Try

            If Not supValidaCampo(mskNrAnoExercicio) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskNrAnoExercicio) Then
                Exit Sub
            End If

            ' Verifica existência da Integração (Lupa da Interface)
            glbSQL = "Select * from ICTipo "
            glbSQL = glbSQL + " WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL + " AND nrAnoExercicio = " & Format6(mskNrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL + " AND nrMesExercicio = " & Format6(mskNrAnoExercicio.FormattedText, "MM", 0, 0)

            ' The lookup runs before the range checks, but its EOF result is only tested after
            ' them. An out-of-range period therefore reports the range message rather than "não
            ' cadastrado".
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Forward, glbPlataforma, snpTipoIntegracao) Then
                Exit Sub
            End If

            ' Prefixing day 01 and reformatting as yyyymm gives a comparable number. For example,
            ' 03/2024 becomes 202403, which lies between the lower bound 175302 and the upper
            ' bound 251201.
            If CDbl(Format6("01/" & Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) < 175302 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" &
                           Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If
            If CDbl(Format6("01/" & Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0)) > 251201 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" &
                           Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If

            ' Takes the year from the raw text. With six characters, as in 032024, it starts at
            ' the third character and gives 2024; with five, as in 32024, it starts at the second
            ' and also gives 2024.
            If CDbl(If(Len6(mskNrAnoExercicio.Text) = 5, Mid(mskNrAnoExercicio.Text, 2), Mid(mskNrAnoExercicio.Text, 3))) _
                < 1753 _
            Then

                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" &
                           Format6(mskNrAnoExercicio.Text, "00/0000", 0, 0) & ").", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If


            If snpTipoIntegracao.EOF Then
                supSMsgBox("Mês e Ano do Exercício não cadastrado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskNrAnoExercicio)
                Exit Sub
            End If

            ' Situation A (either case) enables Grava, while F, E or null disable it. In both
            ' branches the period field is locked, so only Limpa can unlock it, and the method
            ' returns before the organogram lookup.
            If snpTipoIntegracao("INSITUACAO").Value = "A" Or snpTipoIntegracao("INSITUACAO").Value =
                "a" Then
                sbbButtonBar.ButtonEnabled("Grava") = True
                mskNrAnoExercicio.Enabled = False
                Exit Sub
            ElseIf IsNull(snpTipoIntegracao("INSITUACAO").Value) Or
                snpTipoIntegracao("INSITUACAO").Value = "F" Or
                snpTipoIntegracao("INSITUACAO").Value = "f" Or
                snpTipoIntegracao("INSITUACAO").Value = "E" Or
                snpTipoIntegracao("INSITUACAO").Value = "e" Then
                sbbButtonBar.ButtonEnabled("Grava") = False
                mskNrAnoExercicio.Enabled = False
                Exit Sub
            End If

            ' Reached only when the situation is some other value; the period field is locked here
            ' too.
            glfCdOrganogramaContabil = BuscaOrganogramaContabilNovo(1, mskNrAnoExercicio.Text)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            mskNrAnoExercicio.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------
    Private Sub mskTipoRegistro_ButtonClick() Handles mskTipoRegistro.ButtonClick
        'Verifica existência do Tipo de Registro (Lupa da Interface)
        Try
            ' Lookup for the register types defined for the period's year, with the code returned
            ' through glbItemSelect.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            DoEvents6()

            'prioriza biblioteca empresa
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Tipo de Registro"
            glbNomeTabela = "ICEstruturaLancamentoRegistro"
            glbCampo = "cdtpRegistro dsCodigoNivel"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10 30"
            glbRetorno = "cdTpRegistro"

            ' The join pairs each register with its level-2 code row by matching cdTpRegistro,
            ' cast to text, against cdCodigoNivel, so the description listed is dsCodigoNivel.
            ' Types 6, 7 and 8 are left out, and the filter uses only the year, not the month.
            glbSQL = "SELECT Distinct cdTpRegistro, dsCodigoNivel FROM ICEstruturaLancamentoRegistro, ICEstruturaLancamentoCodigo"
            glbSQL = glbSQL & " WHERE ICEstruturaLancamentoRegistro.cdTipoIntegracao = ICEstruturaLancamentoCodigo.cdTipoIntegracao"
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamentoCodigo.cdNivelEstruturaLancamento"
            glbSQL = glbSQL & " AND CAST(icestruturalancamentoregistro.cdtpregistro as Varchar) = ICEstruturaLancamentoCodigo.cdCodigoNivel"
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1"
            glbSQL = glbSQL + " AND ICEstruturaLancamentoRegistro.nrAnoExercicio = " & Format6(mskNrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.cdTpRegistro not in(6,7,8)"
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = 2"

            ' Esta função monta uma consulta sql com todos as tabelas linkadas que
            ' possuam campos ou parte com os parametros definidos e retorna sua chave
            ' de identificação.
            supConsultaTabela("", Nothing)

            ' A chosen code is written to the field, and TAB triggers mskTipoRegistro_Leave, which
            ' validates it and loads the grid.
            If glbItemSelect <> "" Then
                mskTipoRegistro.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------
    Private Sub mskTipoRegistro_Leave() Handles mskTipoRegistro.Leave
        ' Validates the type, loads its description, locks the field and builds the grid. The type
        ' must exist for integration type 1 and be one of 1 to 5.
        Try
            DoEvents6()
            ' Verifica existência do Tipo de Registro (Lupa da Interface)
            If Not supValidaCampo(mskTipoRegistro) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(mskTipoRegistro) Then
                Exit Sub
            End If

            DoEvents6()

            mskTipoRegistro.Description = ""

            glbSQL = "SELECT * FROM ICEstruturaLancamentoRegistro"
            glbSQL = glbSQL + " WHERE cdTipoIntegracao = 1"
            ' Val turns the text into a number before it enters the SQL, and the IN list then
            ' rejects any type outside 1 to 5.
            glbSQL = glbSQL + " AND cdTpRegistro = " & Val((mskTipoRegistro.Text))
            glbSQL = glbSQL + " AND cdTpRegistro in (1,2,3,4,5)"

            'prioriza biblioteca empresa
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Forward, glbPlataforma) Then
                Exit Sub
            End If
            ' Unknown type: a message is shown, focus goes back to the field, and the recordset is
            ' closed before returning.
            If glbSnapShot.EOF Then
                supSMsgBox("Tipo de Registro não cadastrado.", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskTipoRegistro)
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()

            ' This second query only supplies the description. When no level-2 code row exists for
            ' the year, the description stays empty and the flow goes on.
            glbSQL = "Select cdTpRegistro,dsCodigoNivel from ICEstruturaLancamentoRegistro,ICEstruturaLancamentoCodigo"
            glbSQL = glbSQL & " Where ICEstruturaLancamentoRegistro.cdTipoIntegracao = ICEstruturaLancamentoCodigo.cdTipoIntegracao"
            glbSQL = glbSQL & " and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamentoCodigo.cdNivelEstruturaLancamento"
            glbSQL = glbSQL & " and CAST(icestruturalancamentoregistro.cdtpregistro as Varchar) = ICEstruturaLancamentoCodigo.cdCodigoNivel"
            glbSQL = glbSQL & " and ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1"
            glbSQL = glbSQL + " and ICEstruturaLancamentoRegistro.cdTpRegistro = " & mskTipoRegistro.Text
            glbSQL = glbSQL & " and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = 2"
            glbSQL = glbSQL + " and ICEstruturaLancamentoCodigo.nrAnoExercicio = " & Format6(mskNrAnoExercicio.FormattedText, "YYYY", 0, 0)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Forward, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                mskTipoRegistro.Description = glbSnapShot("dsCodigoNivel").Value
            End If

            glbSnapShot.Close()

            ' Locking the type field is what subLimpaForm checks to choose between a partial and a
            ' full clear.
            mskTipoRegistro.Enabled = False
            Call subMontaGrid()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints, for the chosen period, the listed levels of each register type 1 to 5, with "Sim"
    ''' beside those set or mandatory. A type with a value above zero in mskTipoRegistro limits the
    ''' report to that type.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim lCab As String = ""
        Dim arSql() As String
        Dim lDsStatus As String = ""

        Try
            If Not supCampoPreenchido(mskNrAnoExercicio) Then Exit Sub

            ' Loads the level-2 code descriptions for the year into arSql, indexed by the numeric
            ' code, so each register-type header can show its description.
            glbSQL = "SELECT * FROM IcEstruturaLancamentoCodigo"
            glbSQL = glbSQL & " Where cdNivelEstruturaLancamento = 2"
            glbSQL = glbSQL & " And nrAnoExercicio = " & Format6(mskNrAnoExercicio.FormattedText, "YYYY", 0, 0)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Forward, glbPlataforma) Then Exit Sub

            ' ReDim gives RecordCount + 1 slots, with indices 0 to RecordCount.
            ReDim arSql(glbSnapShot.RecordCount)
            While Not glbSnapShot.EOF
                arSql(Val(glbSnapShot("cdCodigoNivel").Value)) = glbSnapShot("dsCodigoNivel").Value
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            lCab = Space(132)

            ' Starts the report with width 179 and a header built from the company name looked up
            ' by glbCdEmpresa, the report title, glbDtRef as mm/yyyy and the column captions. A
            ' False return ends the print before any row is read.
            If Not supInicializaRelatorio(179,
                                          "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa",
                                                                "naEmpresa", "") & "@><" &
                                          "@Tipo de Registro e Informação de Lançamento   @><" &
                                          "@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><" &
                                          "@     Informação de Lançamento                        Tipo de Registro Informado@>",
                                          Nothing) _
                Then Exit Sub
            ' Uses the same join and level exclusions as subMontaGrid, but spans all types 1 to 5
            ' unless one was typed. Rows are sorted by type, then level, so each type forms one
            ' contiguous group.
            glbSQL = "SELECT ICEstruturaLancamentoRegistro.*,dsNivelEstruturaLancamento FROM ICEstruturaLancamentoRegistro,ICEstruturaLancamento "
            glbSQL = glbSQL & " WHERE ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.nrAnoExercicio = " &
                     Format6(mskNrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.nrMesExercicio = " &
                     Format6(mskNrAnoExercicio.FormattedText, "MM", 0, 0)
            If Val(mskTipoRegistro.Text) > 0 Then
                glbSQL = glbSQL & "   AND cdTpRegistro = " & mskTipoRegistro.Text
            End If
            glbSQL = glbSQL & "   AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento not in(1,2,3,11)"
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = ICEstruturaLancamento.cdTipoIntegracao"
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.nrAnoExercicio = ICEstruturaLancamento.nrAnoExercicio"
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.nrMesExercicio = ICEstruturaLancamento.nrMesExercicio"
            glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamento.cdNivelEstruturaLancamento"
            glbSQL = glbSQL & " AND cdTpRegistro in(1,2,3,4,5)"
            glbSQL = glbSQL & " and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento not in(5,12,16,20)"
            glbSQL = glbSQL & " order by cdTpRegistro, ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Forward, glbPlataforma, snpWork) Then Exit Sub
            ' glbParametro here tracks the last type whose header was printed; emptying it makes
            ' the first listed row print a header.
            glbParametro = ""
            While Not snpWork.EOF
                ' Stops early when the report is cancelled; the recordset is still closed and the
                ' report finished below.
                If glbRelatorioCancelado Then Exit While

                lDsStatus = ""
                ' Same skip rule as subMontaGrid. Rows with situation N or empty are not listed,
                ' nor is level 6 for types 4 and 5.
                If Not (snpWork("dsSituacao").Value = "N" Or snpWork("dsSituacao").Value = "" Or (
                    snpWork("cdNivelEstruturaLancamento").Value = 6 And
                    (snpWork("cdTpRegistro").Value = 4 Or
                     snpWork("cdTpRegistro").Value = 5))) Then
                    ' The status is "Sim" when dsConteudo is Sim or the situation is O, OS or R,
                    ' which subMontaGrid treats as mandatory. Otherwise the status column stays
                    ' blank.
                    If snpWork("DsConteudo").Value = "Sim" Then
                        lDsStatus = "Sim"
                    End If
                    If snpWork("dsSituacao").Value = "O" Or snpWork("dsSituacao").Value = "OS" Or
                       snpWork("dsSituacao").Value = "R" Then
                        lDsStatus = "Sim"
                    End If
                    ' Appending an empty string makes the comparison textual. For example, listed
                    ' rows of types 1, 1, 2 print a header before the first 1 and another before
                    ' the 2.
                    If snpWork("cdTpRegistro").Value & "" <> glbParametro Then
                        supImprimeLinha(lCab, "")
                        supMontaLinha(lCab, snpWork("cdTpRegistro").Value, 2, "D", 35)
                        supMontaLinha(lCab, " - " & arSql(Val(snpWork("cdTpRegistro").Value)), 40, "E", 37)
                        supImprimeLinha(lCab, "")
                        glbParametro = snpWork("cdTpRegistro").Value
                    End If
                    supMontaLinha(lCab, snpWork("cdNivelEstruturaLancamento").Value, 2, "D", 1)
                    supMontaLinha(lCab, snpWork("dsNivelEstruturaLancamento").Value, 55, "E", 4)
                    supMontaLinha(lCab, lDsStatus, 15, "E", 71)
                    supImprimeLinha(lCab, "")
                End If
                snpWork.MoveNext()
            End While
            snpWork.Close()

            supFinalizaRelatorio(Nothing)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short,
                                        ByRef Cancel As Boolean) Handles tgrnrCampo.ClickOnPoint
        Try
            ' Only a click on the current row's column 6 acts, and only when campo3 holds a number
            ' above zero. That number is used as cdIndicador for the sequence lookup. Text such as
            ' "O" gives Val 0 and is ignored.
            If Row <> tgrnrCampo.RowIndex Then Exit Sub

            If col = 6 And Val(locTabelaCampos(Row).campo3) > 0 Then

                'prioriza biblioteca empresa
                glbNomeDatabase = ""

                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Indicador Funcional Sequência"
                glbNomeTabela = "IndicadorFuncionalSequencia"
                glbCampo = "[nrSequencia][dsSequencia]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "nrSequencia"

                glbSQL = "SELECT * FROM IndicadorFuncionalSequencia "
                glbSQL = glbSQL & " WHERE cdIndicador =" & locTabelaCampos(tgrnrCampo.RowIndex).campo3
                glbSQL = glbSQL & " ORDER BY dsSequencia"

                ' Esta função monta uma consulta sql com todos as tabelas linkadas que
                ' possuam campos ou parte com os parametros definidos e retorna sua chave
                ' de identificação.
                supConsultaTabela("", Nothing)

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    '--------------------------------------------------------------------
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Saves the grid. After the menu permission check, each row of locTabelaCampos becomes an
        ' UPDATE of dsConteudo, all inside one transaction that is committed only after the change
        ' is logged.
        Dim i As Short

        ' With unstructured handling, a failed UPDATE jumps to Erro_Grava, and any other runtime
        ' error lands in Trata_Erro.
        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        Call supBeginTrans()
        ' Rows start at 1 because index 0 of locTabelaCampos is never filled. With no rows loaded,
        ' the loop body never runs.
        For i = 1 To UBound6(locTabelaCampos, 1)
            glbSQL = "Update ICEstruturaLancamentoRegistro"
            ' Only "S" maps to "Sim"; an empty or any other grid value is stored as "Não".
            If locTabelaCampos(i).campo2 = "S" Then
                glbParametro = "Sim"
            Else
                glbParametro = "Não"
            End If
            glbSQL = glbSQL & " set dsConteudo = '" & glbParametro & "'"
            glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Format6(mskNrAnoExercicio.FormattedText, "YYYY", 0, 0)
            ' The first two characters of campo1 are the level code that subMontaGrid formats as
            ' 00, so "07 - ..." gives 07. The WHERE uses the year but not the month, so the value
            ' is written for that level and type in every month of the year.
            glbSQL = glbSQL & " AND cdNivelEstruturaLancamento =" & Mid(locTabelaCampos(i).campo1, 1, 2)
            glbSQL = glbSQL & " AND cdTpRegistro =" & mskTipoRegistro.Text

            ' The UPDATE runs through supCreateRecordset in Dynaset mode, and a False return is
            ' handled as a failure.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
                GoTo Erro_Grava
            End If
        Next

        Call supLogAtualizacao(sbbButtonBar.Menu,
                               "ALT ICEstruturaLancamentoRegistro cdTipoIntegr.:1, cdTpReg:" & mskTipoRegistro.Text)

        Call supCommitTrans()

        ' After the commit, supLimpaForm resets the form's controls.
        Call supLimpaForm(Me)

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Erro_Grava:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome. A result of 1 retries the failed statement with
        ' Resume, and 2 clears the form and leaves. Any other result repeats the same check once
        ' more before leaving.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me)
                Exit Sub
            Case Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Select Case supVerificaErro(Err)
                    Case 1
                        Resume
                    Case 2
                        Call supLimpaForm(Me)
                        Exit Sub
                    Case Else
                        Exit Sub
                End Select
        End Select

Trata_Erro:
        ' Any runtime error raised outside Erro_Grava's own path is passed here to the library
        ' handler.
        supTrataErro(Err, Nothing)
    End Sub

    '--------------------------------------------------------------------
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' The outcome depends on whether the type field is still enabled; see subLimpaForm.
            Call subLimpaForm()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Métodos Locais"
    '--------------------------------------------------------------------
    Private Sub Form_Load()
        Try
            ' Loads the first ICTipo period with situation A or F into mskNrAnoExercicio. When
            ' none exists, it warns once, shrinks the form to zero size and sets locPrimeiraVez so
            ' Form_Activate closes it.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'ajusta propriedades padrões do form
            ajustaPropriedadesPadrao(Me)

            'inicializa variavel que controla mensagem de integração não encontrada
            locMensagem = False

            ' subLimpaForm runs while the type field is enabled, so it takes the full-clear branch
            ' and also opens snpTipoIntegracao, which is reopened just below.
            Call subLimpaForm()

            lblInformacoesImportadas.FontBold = False

            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Forward, glbPlataforma, snpTipoIntegracao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            If snpTipoIntegracao.EOF Then
                ' locMensagem keeps the warning from showing when subLimpaForm has already flagged
                ' it during this load.
                If Not CBool(locMensagem) Then
                    supSMsgBox("Não foram encontradas configurações para Integração Contábil.", MsgBoxStyle.Exclamation)
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Me.Width = 0
                Me.Height = 0
                locMensagem = True
                locPrimeiraVez = True
                Exit Sub
            End If

            mskNrAnoExercicio.Text = Format6(Format6(snpTipoIntegracao("nrMesExercicio").Value, "00", 0, 0) & "/" _
                & Format6(snpTipoIntegracao("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)
            locDataInicial = mskNrAnoExercicio.FormattedText


            Dim i As Short
            ' Enables per-cell attributes on every column so FetchAttributes can colour mandatory
            ' rows.
            For i = 1 To tgrnrCampo.Columns
                tgrnrCampo.ColumnCellAttrs(i) = True
            Next

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locPrimeiraVez = False


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub Form_Activate()
        Try
            ' The close is posted with BeginInvoke, so the form unloads after Activate returns
            ' rather than during it. The flag is cleared first so this happens once.
            If locPrimeiraVez Then
                locPrimeiraVez = False
                Me.BeginInvoke(Sub() Unload6(Me))
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------
    Private Sub subIncluiNovaLinha()

        'inclui uma nova linha na estrutura vazia
        ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) + 1)

        ' Grows locTabelaCampos by one row. When more than one real row exists, the previously
        ' last row gets campo6 = "I", and the grid row count follows the new upper bound.
        If UBound6(locTabelaCampos, 1) > 1 Then
            'caracteriza linha anterior como nova
            locTabelaCampos(UBound6(locTabelaCampos, 1) - 1).campo6 = "I"
        End If

        tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)

        tgrnrCampo.Refresh(0)

    End Sub

    '--------------------------------------------------------------------
    Private Sub subLimpaForm()
        ' Two-stage clear: the grid and its array are always emptied first. With the type field
        ' enabled, it then empties both fields, re-enables the period and reloads the default
        ' period from ICTipo. With the type field locked, it only unlocks the type, so another
        ' type of the same period can be chosen.
        ReDim locTabelaCampos(0)

        tgrnrCampo.Rows = 0
        tgrnrCampo.Clear()
        tgrnrCampo.Refresh(0)

        If mskTipoRegistro.Enabled Then
            mskTipoRegistro.Clear()
            mskTipoRegistro.Description = ""

            mskNrAnoExercicio.Clear()
            mskNrAnoExercicio.Enabled = True

            ' supVoltaCampo is skipped while the form is not yet visible, as during Form_Load.
            If Me.Visible Then
                supVoltaCampo(Me.mskNrAnoExercicio)
            End If

            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.Forward, glbPlataforma, snpTipoIntegracao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No period configured: the warning shows once, and locPrimeiraVez asks Form_Activate
            ' to close the form.
            If snpTipoIntegracao.EOF Then
                If Not CBool(locMensagem) Then
                    supSMsgBox("Não foram encontradas configurações para Integração Contábil.", MsgBoxStyle.Exclamation)
                End If
                locMensagem = True
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                locPrimeiraVez = True
                Exit Sub
            End If

            locDataInicial = mskNrAnoExercicio.FormattedText
            mskNrAnoExercicio.Text = Format6(Format6(snpTipoIntegracao("nrMesExercicio").Value, "00", 0, 0) & "/" _
                & Format6(snpTipoIntegracao("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)
        Else
            mskTipoRegistro.Enabled = True
            supVoltaCampo(mskTipoRegistro)
            ' Resetting locMensagem lets the "no configuration" warning show again on a later full
            ' clear.
            locMensagem = False
        End If
    End Sub

    '--------------------------------------------------------------------
    Private Sub subMontaGrid()
        ' Loads the levels of the chosen type and period into locTabelaCampos, one grid row each,
        ' then sizes the grid and places the cursor. The query excludes levels 1, 2, 3, 5, 11, 12,
        ' 16 and 20.
        glbSQL = "SELECT ICEstruturaLancamentoRegistro.*,dsNivelEstruturaLancamento FROM ICEstruturaLancamentoRegistro,ICEstruturaLancamento "
        glbSQL = glbSQL & " WHERE ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1"
        glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.nrAnoExercicio = " & Format6(mskNrAnoExercicio.FormattedText, "YYYY", 0, 0)
        glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.nrMesExercicio = " & Format6(mskNrAnoExercicio.FormattedText, "MM", 0, 0)
        glbSQL = glbSQL & "   AND cdTpRegistro = " & mskTipoRegistro.Text
        glbSQL = glbSQL & "   AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento not in(1,2,3,11)"
        glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = ICEstruturaLancamento.cdTipoIntegracao"
        glbSQL = glbSQL & " AND icestruturalancamentoregistro.nrMesExercicio = icestruturalancamento.nrMesExercicio"
        glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.nrAnoExercicio = ICEstruturaLancamento.nrAnoExercicio"
        glbSQL = glbSQL & " AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamento.cdNivelEstruturaLancamento"
        glbSQL = glbSQL & " and ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento not in(5,12,16,20)"

        'prioriza biblioteca empresa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Forward, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Index 0 stays empty, so grid row n maps to locTabelaCampos(n).
        ReDim locTabelaCampos(0)
        Dim lInicio As Short = 1
        While Not snpWork.EOF
            ' Skips rows whose situation is N or empty, and level 6 when the type is 4 or 5. The
            ' query already restricts the type to the field's value, so the field text stands for
            ' the row's type.
            If Not (snpWork("dsSituacao").Value = "N" Or snpWork("dsSituacao").Value = "" Or (
                snpWork("cdNivelEstruturaLancamento").Value = 6 And
                (mskTipoRegistro.Text = "4" Or
                 mskTipoRegistro.Text = "5"))) Then
                ReDim Preserve locTabelaCampos(UBound6(locTabelaCampos, 1) + 1)

                ' campo1 holds "NN - description": level 7 gives "07 - " followed by the level
                ' name. Grava reads NN back as the level code.
                locTabelaCampos(UBound6(locTabelaCampos, 1)).campo1 =
                    Format6(snpWork("cdNivelEstruturaLancamento").Value, "00", 0, 0) & " - " &
                    snpWork("dsNivelEstruturaLancamento").Value

                If snpWork("DsConteudo").Value = "Sim" Then
                    locTabelaCampos(UBound6(locTabelaCampos, 1)).campo2 = "S"
                End If

                ' Situations O, OS and R mark a mandatory row: campo3 becomes "O", and campo2 is
                ' forced to "S" whatever dsConteudo holds. Other situations are copied to campo3
                ' as they are.
                If snpWork("dsSituacao").Value = "O" Or snpWork("dsSituacao").Value = "OS" Or
                   snpWork("dsSituacao").Value = "R" Then
                    locTabelaCampos(UBound6(locTabelaCampos, 1)).campo3 = "O"
                    'siga puxar o Obrigatório e Situação
                    locTabelaCampos(UBound6(locTabelaCampos, 1)).campo2 = "S"
                Else
                    locTabelaCampos(UBound6(locTabelaCampos, 1)).campo3 = snpWork("dsSituacao").Value
                End If
                ' The first row with situation NO moves the starting row to 2; later ones change
                ' nothing.
                If snpWork("dsSituacao").Value = "NO" AndAlso lInicio = 1 Then lInicio = lInicio + 1
            End If
            snpWork.MoveNext()
        End While

        snpWork.Close()

        ' A non-zero upper bound means at least one row was added, and only then are the grid rows
        ' set.
        If UBound6(locTabelaCampos, 1) Then
            tgrnrCampo.Rows = UBound6(locTabelaCampos, 1)
            tgrnrCampo.RowIndex = tgrnrCampo.Rows
            tgrnrCampo.ColumnIndex = 2
        End If
        tgrnrCampo.Refresh(0)
        ' The cursor starts at row 2 when any NO row was loaded, otherwise at row 1.
        tgrnrCampo.RowIndex = lInicio
        tgrnrCampo.ColumnIndex = supTGRetornaPrimeiraColunaEditavel(tgrnrCampo)
    End Sub

    '--------------------------------------------------------------------
    Private Function funProcuraCampo(ByVal parCampo As Short) As String
        ' Returns dsLabelTela for level parCampo of integration type 1 with cdtpRegistro 0 in
        ' ICESTRUTURALOTACAONIVEIS. It returns an empty string when the query fails or finds no
        ' row.
        Dim lRet As String

        lRet = ""

        glbSQL = "SELECT * FROM ICESTRUTURALOTACAONIVEIS "
        glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
        glbSQL = glbSQL & " AND cdtpRegistro = 0"
        glbSQL = glbSQL + " AND cdNivelLotacao = " & parCampo

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.Forward, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            If Not glbSnapShot.EOF Then
                lRet = glbSnapShot("dsLabelTela").Value
            End If

            glbSnapShot.Close()
        End If

        funProcuraCampo = lRet

    End Function

    '--------------------------------------------------------------------
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) _
        Handles tgrnrCampo.Fetch

        Try
            ' The grid is unbound and asks for each cell. Columns 1 to 3 come trimmed from campo1
            ' to campo3 of the same row index; other columns leave Value as passed.
            Select Case col
                Case 1 : Value = Trim(locTabelaCampos(Row).campo1)
                Case 2 : Value = Trim(locTabelaCampos(Row).campo2)
                Case 3 : Value = Trim(locTabelaCampos(Row).campo3)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short,
                                           ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer,
                                           ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) _
        Handles tgrnrCampo.FetchAttributes

        On Error GoTo Trata_Erro

        ' ReferenceRow points ColumnText at the row being drawn, so column 3 reads that row's
        ' campo3. Rows marked "O" get their own foreground and background colours.
        tgrnrCampo.ReferenceRow = Row

        If "O" = tgrnrCampo.ColumnText(3) Then
            FgColor = 0
            BgColor = &H80FFFF
        End If

        Exit Sub

' Errors while drawing are dropped so painting continues.
Trata_Erro:
    End Sub

    '--------------------------------------------------------------------
    Private Sub tgrnrCampo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrnrCampo.KeyDown
        Try
            If tgrnrCampo.ColumnIndex = 3 Then
                If UCase(Strings.Left(locTabelaCampos(tgrnrCampo.RowIndex).campo2, 1)) = "I" _
                    Or UCase(Strings.Left(locTabelaCampos(tgrnrCampo.RowIndex).campo2, 1)) = "L" Then
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '--------------------------------------------------------------------
    Private Sub tgrnrCampo_keyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        Try
            ' Any typed key on row 1 is discarded by zeroing KeyAscii.
            If tgrnrCampo.RowIndex = 1 Then
                KeyAscii = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String,
                                        ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try
            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            ' Rows marked mandatory ("O" in campo3) are not written back, so their campo2 stays
            ' "S" and Grava stores "Sim" for them.
            If locTabelaCampos(Row).campo3 = "O" Then
                Exit Sub
            End If

            Select Case col
                Case 2
                    ' The typed value replaces campo2. Grava later maps only "S" to "Sim".
                    locTabelaCampos(Row).campo2 = Value
                    tgrnrCampo.Refresh(0)
            End Select

            tgrnrCampo.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
