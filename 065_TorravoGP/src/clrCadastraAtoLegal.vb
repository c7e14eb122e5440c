' Links a saved legal act, or one of its movements, to the record that asked for it: a job
' position in Cargo, a public competition, a serious-illness case or a service-time band row. It
' also removes those links again on delete. The caller button name in
' glbDocumentoLegal.BotaoChamador and the movement type typed in mskcdTipoMovimentoAto decide
' which table and column are touched. glbChaveAtoL, GlbCdMatriculaAtoL and GlbSqContratoAtoL
' identify the target row. The ids written come from glfID_AtoLegal, glfID_MovAtoLegal or the
' ID_MovAtoLegal property, so the matching one must be filled before a Grava routine runs. The
' rest of the code enables the key controls from the key frame, looks up a description in a given
' table and picks the trigger object by company state.
Imports GP.Dominio
Imports Constantes = GP.Extensoes.Constantes
Imports GP.Dao

Partial Public Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador

    'aqui independente do tipo de processamento existem estas duas variaveis e
    'independente do tipo de lei foi criada uma tabela AUXILIAR que nao sera a
    'tabela fisica do ARQUIVO DA LEI, pois terei que verificar os tipos de
    'processamento SUTI.
    Dim glfCdAux As Double

    Dim glfTpDocto As Short 'ao sair da CodigoLei, o tipo de Processamento ja foi veridicado... se nao deu encrenca
    Dim glfTpEfetividade As Short '1- EFETIVO 2- EM COMISSAO 3- EXTINTO
    Dim glfDtInicio As Object '1 - Para DtAdmissao (INICIO)
    '2 - Para Dt1Providencia (INICIO)
    '3 - Para DTAdmissao (TERMINO)

    Dim glfUsaMascara As Short
    Dim glfCdLotacao As Short
    Dim glfTamanho As Short

    'campo para ser preenchido separar cada um com "&"

    Dim glfTemMovto As Short 'No momento em que for digitar o AtoLegal, verifica se tem
    Dim glfTemMovtoAux As Short 'No momento que for digitar o MOvimentoAto

    Dim x As Double
    Dim glfInAdmissao As Short
    Dim glfInRescisao As Short
    Dim glfInMolestia As Short
    Dim glfInLicencaPremio As Short
    Dim glfDsFundamentacao As Object
    Dim glfNrOcor As Short
    Dim glfDsMovimentoAtoLegal As Object 'PARA ABSENTEISMO
    Dim glfDsFundamentacaoLegal As Object 'PARA ABSENTEISMO
    Dim glfLeitura As Short
    Dim glfLeituraMov As Short
    Dim glfNrDias As Double

    'PARA ABONOS TOTAL E PARCIAL (MO3)
    Dim glfExiste As Short

    Dim glfApuracaoAnt As Short
    Dim glfAnosAp As Double
    Dim glfMesesAP As Double
    Dim glfDiasAP As Double
    Dim glfDiasCorridosAP As Double

    'PARA MOVIMENTO DE INICIO E MOLESTIA GRAVE (MP1)
    Dim glfConta As Double
    ''' <summary>
    ''' Id of the saved legal act; zzzGravaAtoLegalConcurso writes it into the competition row.
    ''' </summary>
    Dim glfID_AtoLegal As Integer
    ''' <summary>
    ''' Movement id that zzzGravaAtoLegalMolestiaGrave links to the illness record. It is separate
    ''' storage from the ID_MovAtoLegal property, which the service-time routines use.
    ''' </summary>
    Dim glfID_MovAtoLegal As Integer
    ''' <summary>
    ''' Backed by filed_IDMovAtoLegal. The HistoricoFaixaTempo link and unlink routines read it, so
    ''' it must hold the movement id before they run.
    ''' </summary>
    Public Property ID_MovAtoLegal As Integer
        Get
            Return Me.filed_IDMovAtoLegal
        End Get
        Set(value As Integer)
            Me.filed_IDMovAtoLegal = value
        End Set
    End Property

    Private filed_IDMovAtoLegal As Integer
    Public Property DtInicioMvtAto As DateTime
        Get
            Return Me.filed_DtInicioMvtAto
        End Get
        Set(value As DateTime)
            Me.filed_DtInicioMvtAto = value
        End Set
    End Property

    Private filed_DtInicioMvtAto As DateTime

    'CARGO - movimentacao
    'melhoria para pegar o cargo da historico por data
    Dim locCdCargo As Short

    'CargoABONO PECUNIARIO - verificar se vai gravar data parcela
    Dim glfCdFaixaTempoServ As Short

    'Tabela
    Dim glfTabela() As typQualquer
    Dim glfDadosTabela() As typQualquer

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents mskcdTipoMovimentoAto As SUControls.ISUMask
    Public WithEvents FraChave As SUControls.ISUFrame
    Public WithEvents cmdConsultaTipoMovEspec As SUControls.ISUCommandButton
    Public WithEvents txtdsTipoAtoLegal As SUControls.ISUMask
    Public WithEvents mskDtInicioValidade As SUControls.ISUMask
    Public WithEvents mskcdTipoDoctoLegal As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents lblDsTipoDocumentoLegal As SUControls.ISULabel
    Public WithEvents mskDtAnoDoctoLegal As SUControls.ISUMask
    Public WithEvents txtNrDocto As SUControls.ISUMask
    Public WithEvents txtcdLotacao As SUControls.ISUMask
    Public WithEvents lblnmLotacao As SUControls.ISULabel
    Public WithEvents msknrSequencia As SUControls.ISUMask

    ''' <summary>
    ''' Returns the parCampoDescricao column of the first row whose parCampoChave equals parCodigo.
    ''' The result is "" when the query cannot be opened or finds no row.
    ''' </summary>
    Private Function BuscaDescricaoTabela(ByVal parTabela As String, ByVal parCodigo As String, ByVal parCampoChave As String, ByVal parCampoDescricao As String, ByVal PtipoDado As String) As String

        Dim rs As VBLibrary.DAORecordset
        Dim parSQL As String


        ' With PtipoDado "N" the code goes into the SQL unquoted. Any other type is wrapped in
        ' single quotes with embedded quotes doubled, so O'Neil becomes 'O''Neil'.
        parSQL = String.Format("SELECT {0}
            FROM {1}
            WHERE {2} = {3}",
            parCampoDescricao,
            parTabela,
            parCampoChave,
            If(PtipoDado = "N", parCodigo, String.Format("'{0}'", Replace(parCodigo, "'", "''"))))


        If Not SULibrary.modSUSQL.supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLOpenRecordset, SULibrary.modSUSQL.glbPlataforma, rs) Then Return ""

        ' Finally closes the recordset on every path, including the early Return on EOF.
        Try
            If rs.EOF Then Return ""
            Return rs.Item(parCampoDescricao).Value
        Finally
            rs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Precedence makes this Not (a = b) And Not (glfDsDocumento = ""). It returns True only when
    ''' the trimmed descriptions differ and the class field glfDsDocumento is filled, not the
    ''' parameter. For example, "Lei " against "Lei" trims to equal and gives False.
    ''' </summary>
    Public Function descricaoDocumentoLegalDif(ByVal parDsDocumentoAnt As String, ByVal parDsDocumento As String) As Boolean

        If Not Trim(parDsDocumentoAnt) = Trim(parDsDocumento) And Not glfDsDocumento = "" Then
            Return True
        End If

        Return False

    End Function

    Private Function FactoryTriggerAtoLegal() As clsTriggerAtoLegal

        ' Only companies whose state abbreviation is "SC" get the FENRETEC trigger. All others get
        ' the dummy, so callers always receive a non-null object.
        If RetornaSiglaUFEmpresa() = "SC" Then
            Return New clsTriggerAtoLegalFENRETEC()
        Else
            Return New clsTriggerAtoLegalDummy()
        End If

    End Function

    ''' <summary>
    ''' Mirrors FraChave.Enabled onto every key control, so the key fields open and lock together
    ''' with their frame.
    ''' </summary>
    Private Sub subHabilitaCampos()

        ' In module CAR1 the movement type field keeps whatever enabled state it already had.
        If glbNmModulo <> "CAR1" Then
            mskcdTipoMovimentoAto.Enabled = FraChave.Enabled
        End If

        cmdConsultaTipoMovEspec.Enabled = FraChave.Enabled
        txtdsTipoAtoLegal.Enabled = FraChave.Enabled
        mskDtInicioValidade.Enabled = FraChave.Enabled
        mskcdTipoDoctoLegal.Enabled = FraChave.Enabled
        CmdBotaoConsultaEspecifica.Enabled = FraChave.Enabled
        lblDsTipoDocumentoLegal.Enabled = FraChave.Enabled
        mskDtAnoDoctoLegal.Enabled = FraChave.Enabled
        txtNrDocto.Enabled = FraChave.Enabled
        txtcdLotacao.Enabled = FraChave.Enabled
        lblnmLotacao.Enabled = FraChave.Enabled
        msknrSequencia.Enabled = FraChave.Enabled

        ' This check runs after the mirroring so it can override it. In process "FT", movement
        ' types 26 to 31 lock the type field and its lookup button. For text "28", Val gives 28,
        ' which is inside the range, so both are disabled. Assigning True to the Short flag stores
        ' -1.
        If glfInProcesso = "FT" Then
            If Val(mskcdTipoMovimentoAto.Text) >= 26 And Val(mskcdTipoMovimentoAto.Text) <= 31 Then
                glfInLicencaPremio = True
                mskcdTipoMovimentoAto.Enabled = False
                cmdConsultaTipoMovEspec.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the legal act id into the competition row keyed by glbChaveAtoL. A "Criação" caller
    ''' fills ID_MOV_ATO_LEGAL_TAB and a "Prorrogação" caller fills ID_MOV_ATO_LEGAL_PRORROGACAO.
    ''' </summary>
    Private Sub zzzGravaAtoLegalConcurso()
        Dim defCampo As String

        Select Case glbDocumentoLegal.BotaoChamador
            Case "Criação"
                defCampo = "ID_MOV_ATO_LEGAL_TAB"
            Case "Prorrogação"
                defCampo = "ID_MOV_ATO_LEGAL_PRORROGACAO"
        End Select

        SULibrary.modSUSQL.supCreateRecordset(String.Format("
UPDATE CONC_CONCURSO SET
    {0} = {1}
WHERE ID = {2}",
            defCampo,
            glfID_AtoLegal,
            glbChaveAtoL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Only movement type 23 with a positive key reaches the database.
    ''' clsMolestiaGrave.AtualizaAtoLegal then stores glfID_MovAtoLegal on record glbChaveAtoL.
    ''' </summary>
    Private Sub zzzGravaAtoLegalMolestiaGrave()

        Dim dao As clsMolestiaGrave

        dao = New clsMolestiaGrave()

        If Val(mskcdTipoMovimentoAto.Text) = 23 Then

            If Val(glbChaveAtoL) > 0 Then
                dao.ID = Val(glbChaveAtoL)
                dao.ID_MovAtoLegal = glfID_MovAtoLegal
                dao.AtualizaAtoLegal()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Copies the screen fields into glbDocumentoLegal first, because the UPDATE statements below
    ''' read their values from that shared object and not from the controls.
    ''' </summary>
    Private Sub zzzGravaAtoLegalCargo()
        ' Marker left on the shared object for the code that opens the Cargo table after certain
        ' legal documents.
        glbDocumentoLegal.dsCampo2 = "GravouCS" 'PARA QUANDO CERTO DOCUMENTO LEGAL ABRIR A TABELA CARGO...
        glbDocumentoLegal.Ano = Val(mskDtAnoDoctoLegal.Text)
        glbDocumentoLegal.Numero = glfNrDocto
        glbDocumentoLegal.dtInicioValidade = mskDtInicioValidade.Text
        glbDocumentoLegal.TipoMovimento = Val(mskcdTipoMovimentoAto.Text)
        glbDocumentoLegal.TipoDocumento = Val(mskcdTipoDoctoLegal.Text)
        glbDocumentoLegal.sqMovimento = Val(msknrSequencia.Text)

        'isso é util pois cada botao desse, quando pressionado, abre uma lei,...
        'logo para pegar de onde vou trazer os dados, tenho que descobrir o
        'nome do botao
        Select Case glbDocumentoLegal.BotaoChamador
            ' Creation fills the plain document columns, while extinction fills the *Extincao set.
            ' The number goes in double quotes after supDuplicaAspas has doubled any quotes inside
            ' it.
            Case "Criação"
                SULibrary.modSUSQL.supCreateRecordset("UPDATE Cargo
                    SET cdTipoDocumentoLegal = " & glbDocumentoLegal.TipoDocumento & "
                    	,dtAnoDocumentoLegal = " & glbDocumentoLegal.Ano & "
                    	,nrDocumentoLegal = """ & SULibrary.modSULIB.supDuplicaAspas(glbDocumentoLegal.Numero) & """
                    	,sqMovimentoAto = " & glbDocumentoLegal.sqMovimento & "
                    WHERE cdCargo = " & glbChaveAtoL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)
            Case "Extinção"
                SULibrary.modSUSQL.supCreateRecordset("UPDATE Cargo
                    SET cdTipoDocumentoLegalExtincao = " & glbDocumentoLegal.TipoDocumento & "
                    	,dtAnoDocumentoLegalExtincao = " & glbDocumentoLegal.Ano & "
                    	,nrDocumentoLegalExtincao = """ & SULibrary.modSULIB.supDuplicaAspas(glbDocumentoLegal.Numero) & """
                    	,sqMovimentoAtoExtincao = " & glbDocumentoLegal.sqMovimento & "
                    WHERE cdCargo = " & glbChaveAtoL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)
        End Select

    End Sub

    ''' <summary>
    ''' Reverse of zzzGravaAtoLegalCargo for the same caller button. It resets the matching column
    ''' set to 0, with the number column set to '0', instead of NULL.
    ''' </summary>
    Private Sub zzzExcluiAtoLegalCargo()

        Select Case glbDocumentoLegal.BotaoChamador
            Case "Criação"
                SULibrary.modSUSQL.supCreateRecordset("UPDATE Cargo
                    SET CdTipoDocumentoLegal = 0
                    	,DtAnoDocumentoLegal = 0
                    	,NrDocumentoLegal = '0'
                    	,sqMovimentoAto = 0
                    WHERE cdCargo = " & glbChaveAtoL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)
            Case "Extinção"
                SULibrary.modSUSQL.supCreateRecordset("UPDATE Cargo
                    SET CdTipoDocumentoLegalExtincao = 0
                    	,DtAnoDocumentoLegalExtincao = 0
                    	,NrDocumentoLegalExtincao = '0'
                    	,sqMovimentoAtoExtincao = 0
                    WHERE cdCargo = " & glbChaveAtoL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)
        End Select

    End Sub

    ''' <summary>
    ''' Reverse of zzzGravaAtoLegalConcurso: the same caller-to-column choice, but the column is set
    ''' to NULL.
    ''' </summary>
    Private Sub zzzExcluiAtoLegalConcurso()

        Dim defCampo As String

        Select Case glbDocumentoLegal.BotaoChamador
            Case "Criação"
                defCampo = "ID_MOV_ATO_LEGAL_TAB"
            Case "Prorrogação"
                defCampo = "ID_MOV_ATO_LEGAL_PRORROGACAO"
        End Select

        SULibrary.modSUSQL.supCreateRecordset(String.Format("
UPDATE CONC_CONCURSO SET
    {0} = NULL
WHERE ID = {1}",
            defCampo,
            glbChaveAtoL), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Clears every row linked to ID_MovAtoLegal, not one row picked by employee. Type 26 uses
    ''' HistoricoFaixaTempo, type 28 the interruption column of HistoricoFaixaTempoConcessao, and
    ''' any other type that table's id_ato_tipo_Mov.
    ''' </summary>
    Private Sub zzzExcluiAtoLegalHistoricoFaixaTempo()

        Dim Sql As String

        If Val(mskcdTipoMovimentoAto.Text) = 26 Then
            Sql = String.Format("UPDATE HistoricoFaixaTempo
                SET id_ato_tipo_Mov = NULL
                WHERE id_ato_tipo_Mov = {0}",
                ID_MovAtoLegal)
        ElseIf Val(mskcdTipoMovimentoAto.Text) = 28 Then
            Sql = String.Format("UPDATE HistoricoFaixaTempoConcessao
                SET id_ato_tipo_mov_Interrlic = NULL
                WHERE id_ato_tipo_mov_Interrlic = {0}",
                ID_MovAtoLegal)
        Else
            Sql = String.Format("UPDATE HistoricoFaixaTempoConcessao
                SET id_ato_tipo_Mov = NULL
                WHERE id_ato_tipo_Mov = {0}",
                ID_MovAtoLegal)
        End If

        SULibrary.modSUSQL.supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)

    End Sub

    ''' <summary>
    ''' Only movement type 26 writes anything. It links the row for this employee, contract and band
    ''' whose period starts on the validity date, formatted YYYY/MM/DD, so 05/03/2020 becomes
    ''' 2020/03/05.
    ''' </summary>
    Private Sub zzzGravaAtoLegalHistoricoFaixaTempo()

        Dim Sql As String

        If Val(mskcdTipoMovimentoAto.Text) = 26 Then

            Sql = String.Format("UPDATE HistoricoFaixaTempo
                SET id_ato_tipo_Mov = {0}
                WHERE cdMatricula = {1}
                	AND sqcontrato = {2}
                	AND cdFaixa = {3}
                	AND dtInicioPeriodo = '{4}'",
                ID_MovAtoLegal,
                GlbCdMatriculaAtoL,
                GlbSqContratoAtoL,
                glfCdFaixaTempoServ,
                VBLibrary.VB6Methods.Format6(mskDtInicioValidade.Text, "YYYY/MM/DD", 0, 0))
            SULibrary.modSUSQL.supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Types 27 to 31 target the concession table. The row is located by employee, contract and
    ''' band, with dtInicioConcessao equal to the validity date and dtInicioPeriodo equal to
    ''' glfCdInicioPeriodoTempoConc.
    ''' </summary>
    Private Sub zzzGravaAtoLegalHistoricoFaixaTempoConcessao()

        Dim Sql As String

        If Val(mskcdTipoMovimentoAto.Text) >= 27 And Val(mskcdTipoMovimentoAto.Text) <= 31 Then

            Sql = String.Format("SELECT TOP 1 *
            FROM HistoricoFaixaTempoConcessao
            WHERE cdMatricula = {0}
            	AND sqcontrato = {1}
            	AND cdFaixa = {2}
            	AND dtInicioConcessao = '{3}'
            	AND dtInicioPeriodo = '{4}'",
            GlbCdMatriculaAtoL,
            GlbSqContratoAtoL,
            glfCdFaixaTempoServ,
            VBLibrary.VB6Methods.Format6(mskDtInicioValidade.Text, "YYYY/MM/DD", 0, 0),
            VBLibrary.VB6Methods.Format6(glfCdInicioPeriodoTempoConc, "YYYY/MM/DD", 0, 0))
            ' The UPDATE is built only when a matching row exists, so a missing concession leaves
            ' the database untouched.
            If SULibrary.modSUSQL.supExisteSQL(Sql, 0, glbDatabaseEmpresaODBC) Then
                Sql = "UPDATE HistoricoFaixaTempoConcessao SET "
                ' Type 28 fills the interruption column, matching the column
                ' zzzExcluiAtoLegalHistoricoFaixaTempo clears for that type.
                If Val(mskcdTipoMovimentoAto.Text) = 28 Then
                    Sql = Sql & String.Format("id_ato_tipo_mov_Interrlic = {0}",
                                               ID_MovAtoLegal)
                Else
                    Sql = Sql & String.Format("id_ato_tipo_Mov = {0}",
                                               ID_MovAtoLegal)
                End If

                Sql = Sql & String.Format("WHERE cdMatricula = {0}
	            AND sqcontrato = {1}
	            AND cdFaixa = {2}
	            AND dtInicioConcessao = '{3}'
	            AND dtInicioPeriodo = '{4}' ",
            GlbCdMatriculaAtoL,
            GlbSqContratoAtoL,
            glfCdFaixaTempoServ,
            VBLibrary.VB6Methods.Format6(mskDtInicioValidade.Text, "YYYY/MM/DD", 0, 0),
            VBLibrary.VB6Methods.Format6(glfCdInicioPeriodoTempoConc, "YYYY/MM/DD", 0, 0))

                SULibrary.modSUSQL.supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SQLExecute, SULibrary.modSUSQL.glbPlataforma)

            End If
        End If
    End Sub

End Class
