' Part of the controller for the employee leave-movement screen. It creates data-access objects on
' the company and shared databases, keeps the employee's leave history in view-model lists, and
' manages the extra grid columns used by eSocial. When a leave reason maps to eSocial code 22,
' AdicionarOuRemoverColunasParaAfastamento22 adds the mandate CNPJ column and, for worker category
' 301, the paid-position column. The grid then calls the AdicionouColuna callbacks, which store
' each new column index in the locIdx fields. Those stored indices are what later calls use to
' show or hide the columns again.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.clsTypes
Imports GP.Dominio
Imports GP.DAO
Imports GP.Comum
Imports GARMETIX.GP.Utils
Imports GARMETIX.eSocial.Layouts
Imports GARMETIX.eSocial.Layouts.ESocialCampos
Imports VBLibrary.Events

Partial Public Class clrMovimentoAfastamento
    Inherits SUControlador

#Region "Propriedades"

    ''' <summary>
    ''' Unless built on glbDataBaseODBC (the shared database), each DAO here is bound to the company
    ''' database; HistoricoAfastamentoDAO receives both connections.
    ''' </summary>
    Private ReadOnly empresaDao As EmpresaDAO = New EmpresaDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly escalaDao As EscalaDAO = New EscalaDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly eSocialCampoItemDao As New ESocialCampoItemDAO(glbDataBaseODBC)
    Private ReadOnly eSocialMotivoAfastamentoDao As New eSocialMotivoAfastamentoDAO(glbDataBaseODBC)
    Private ReadOnly funcionarioDao As FuncionarioDAO = New FuncionarioDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly historicoAfastamentoIntervaloDao As HistoricoAfastamentoIntervaloDAO = New HistoricoAfastamentoIntervaloDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly historicoAfastamentosDao As HistoricoAfastamentoDAO = New HistoricoAfastamentoDAO(glbDatabaseEmpresaODBC, glbDataBaseODBC)
    Private ReadOnly instalacaoFeriasDao As InstalacaoFeriasDAO = New InstalacaoFeriasDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly instalacaoGpsDao As InstalacaoGpsDAO = New InstalacaoGpsDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly motivoAfastamentoDao As MotivoAfastamentoDAO = New MotivoAfastamentoDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly motivoAfastamentoIntervaloDao As MotivoAfastamentoIntervaloDAO = New MotivoAfastamentoIntervaloDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly movimentoAtoLegalDao As MovimentoAtoLegalDAO = New MovimentoAtoLegalDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly movimentoEscalaDao As MovimentoEscalaDAO = New MovimentoEscalaDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly movimentoFrequenciaDao As MovimentoFrequenciaDAO = New MovimentoFrequenciaDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly periodoAquisicaoDao As PeriodoAquisicaoDAO = New PeriodoAquisicaoDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly periodoConcessaoDao As PeriodoConcessaoDAO = New PeriodoConcessaoDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly periodoConcessaoSemRemunDao As PeriodoConcessaoSemRemunDAO = New PeriodoConcessaoSemRemunDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly textoDao As TextoDAO = New TextoDAO(glbDataBaseODBC)
    Private ReadOnly tipoEspecieBeneficioInssDao As TipoEspecieBeneficioInssDAO = New TipoEspecieBeneficioInssDAO(glbDatabaseEmpresaODBC)
    Private ReadOnly unidadeFederacaoDao As UnidadeFederacaoDAO = New UnidadeFederacaoDAO(glbDataBaseODBC)

    Private carregandoForm As Boolean = True

    '''<summary>
    ''' Histórico de movimentos de afastamento do funcionário
    ''' </summary>
    Private historicoAfastamentos As New List(Of HistoricoMovimentoAfastamentoViewModel)
    Private historicoAfastamentosOriginais As New List(Of HistoricoMovimentoAfastamentoViewModel)
    Private motivosAfastamentosProrrogamLicencaMaternidade As New List(Of MotivoAfastamentoModel)
    Private ordenacaoGridAfastamentos As New OrdenacaoGrid
    Private progrFeriasFuncionario As New ProgramacaoFeriasFuncionario

    ''' <summary>
    ''' Declared WithEvents so the label's events can be handled with Handles clauses in this
    ''' controller.
    ''' </summary>
    Public WithEvents lbldsTexto As ISULabel

#End Region

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "SubRotinas"

    ''' <summary>
    ''' Only warns and never reopens the payroll itself. It runs only when the eSocial check passes
    ''' and the S2200 initial load is marked as sent.
    ''' </summary>
    Private Sub VerificarSeEhNecessarioAbrirFolha(dataInicio As Date)
        'Se estiver habilitado o eSocial não deve abrir a folha, apenas mostrar uma mensagem informando que deve ser feito
        If (Not funHabilitaeSocial("Eventos", False)) = 0 AndAlso eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, 0) Then
            ' Both the open payroll reference and the start date are reduced to year-month and
            ' compared as integers. A start date in the same competence as the open payroll passes
            ' silently; only an earlier one shows the message.
            Dim folhaAberta As Integer = CInt(DateExtension.AnoMes(CDate(glbDtRef)))
            If CInt(DateExtension.AnoMes(dataInicio)) < folhaAberta Then supSMsgBox("eSocial - É necessário reabrir a Folha de Pagamento da competência na qual se deseja excluir o movimento.", 48)
        End If
    End Sub

#End Region

#Region "Funcoes Privadas"

    ''' <summary>
    ''' Returns the eSocial worker category of one employment contract, found through the employee's
    ''' employment-link type.
    ''' </summary>
    Private Function ObterCodCategoriaTrabalhadoreSocial(cdMatricula As Integer, sqContrato As Integer) As Integer
        Dim databasename As String = TraduzBancoDadosINI(glbCdEmpresa, "GPG")
        Dim dsCategoria As String
        Dim cls As New clsContainer

        dsCategoria = " SELECT CT.CD_CATEGORIA_TRABALHADOR as CdCategoriaTrabESocial "
        dsCategoria = dsCategoria & " FROM FUNCIONARIO F "
        ' LEFT JOINs keep the employee row even when the link or category is missing, which leaves
        ' the category column null.
        dsCategoria = dsCategoria & "    LEFT JOIN VINCULOEMPREGATICIO VE on (F.CdVinculoEmpregaticio = VE.CdVinculoEmpregaticio) "
        ' The category table sits in another database whose name is resolved from the company code
        ' and the key GPG, hence the three-part name.
        dsCategoria = dsCategoria & "    LEFT JOIN " & databasename & ".dbo.eSocial_Categoria_Trabalhador CT ON (VE.cdCategoriaTrabalhador_eSocial = CT.PKID ) "
        dsCategoria = dsCategoria & " WHERE F.cdMatricula = " & cdMatricula & " AND F.sqContrato = " & sqContrato

        cls.LoadFromSQL(dsCategoria, glbDatabaseEmpresaODBC, 0, False)
        cls.MoveFirst()

        ' Reads only the first row; the matrícula plus contract pair is expected to identify a
        ' single employee.
        ObterCodCategoriaTrabalhadoreSocial = cls.Fields("CdCategoriaTrabESocial").AsInteger
    End Function

    ''' <summary>
    ''' Shows or hides the columns that eSocial leave code 22 needs, based on the leave reason
    ''' chosen in the grid.
    ''' </summary>
    Private Sub AdicionarOuRemoverColunasParaAfastamento22(cdMotivoAfastamentoGP As Integer)
        If ObterCodigoMotivoAfastamentoeSocial(cdMotivoAfastamentoGP) = 22 Then
            AdicionarColunaCNPJMandatoEletivoParaAfastamentoCodigo22eSocial()
            ' Uses the global matrícula and contract rather than parameters, so the current
            ' employee context must already be set.
            If ObterCodCategoriaTrabalhadoreSocial(CInt(glbCdMatricula), glbSqContrato) = 301 Then
                AdicionarColunaCargoRemuneradoParaAfastamentoCodigo22eSocial()
            End If
        Else
            RemoverColunasParaAfastamento22()
        End If
    End Sub

    Private Sub RemoverColunasParaAfastamento22()
        ' Hides the first column whose text matches and returns at once. The index-based hiding
        ' and value clearing below therefore run only when no column matched.
        For Each col As Object In trgMovimento.Column
            If col.ToString = "CNPJ Mandato Eletivo" Then
                col.Visible = False
                Exit Sub
            End If
        Next

        ' The stored index is a string; index zero and below count as "no column recorded".
        If CDbl(locIdxColunaCNPJMandatoEletivo) > 0 Then
            trgMovimento.Column(locIdxColunaCNPJMandatoEletivo).Visible = False
            trgMovimento.Column(locIdxColunaCargoRemun).Visible = False
            ' Late-bound: each entry must expose cnpjMandatoEletivo and indCargoRemunerado, which
            ' are blanked before the grid refresh.
            For Each item As Object In trgMovimento.Column
                item.cnpjMandatoEletivo = ""
                item.indCargoRemunerado = ""
            Next
            trgMovimento.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Object and assigns nothing; callers use it as
    ''' a procedure.
    ''' </summary>
    Private Function AdicionarColunaCNPJMandatoEletivoParaAfastamentoCodigo22eSocial()
        If Not trgMovimento.ExisteColunaWithHeaderText("CNPJ Mandato Eletivo") Then
            ' The grid invokes this callback with the new column's index, which records it in
            ' locIdxColunaCNPJMandatoEletivo.
            Dim evento As ISUGridExtensions.EventoAposAdicionarColuna = AddressOf AdicionouColunaCNPJMandatoEletivo
            trgMovimento.AdicionarColuna(SUGridAlignment.sugAlignLeft, SUGridColumnDataType.SUGRID_TEXT, True, "CNPJ Mandato Eletivo", SUGridAlignment.sugAlignLeft, False, 0, True, False, 14, "00,000,000/0000-00", False, SUGridScrollBar.SUGRID_SCROLLBAR_NONE, 17, True, SUGridVListType.SUGRID_VLIST_NONE, 25, False, True, False, evento)
            trgMovimento.Refresh(0)
        Else
            ' When the column already exists, both stored columns are made visible again,
            ' including Cargo Remunerado.
            trgMovimento.ColumnVisible(CShort(locIdxColunaCargoRemun)) = True
            trgMovimento.ColumnVisible(CShort(locIdxColunaCNPJMandatoEletivo)) = True
        End If
    End Function

    Private Function AdicionarColunaCargoRemuneradoParaAfastamentoCodigo22eSocial()
        If Not trgMovimento.ExisteColunaWithHeaderText("Cargo Remunerado") Then
            Dim evento As ISUGridExtensions.EventoAposAdicionarColuna = AddressOf AdicionouColunaCargoRemun
            trgMovimento.AdicionarColuna(SUGridAlignment.sugAlignLeft, SUGridColumnDataType.SUGRID_BOOLEAN, True, "Cargo Remunerado", SUGridAlignment.sugAlignLeft, False, 0, False, False, 5, String.Empty, False, SUGridScrollBar.SUGRID_SCROLLBAR_NONE, 17, True, SUGridVListType.SUGRID_VLIST_COMBO, 20, False, True, False, evento)
            trgMovimento.Refresh(0)
        Else
            trgMovimento.ColumnVisible(CShort(locIdxColunaCargoRemun)) = True
            trgMovimento.ColumnVisible(CShort(locIdxColunaCNPJMandatoEletivo)) = True
        End If
    End Function

    Private Sub AdicionouColunaCargoRemun(idxColunaAdicionada As Integer)
        ' Stored as text; RemoverColunasParaAfastamento22 and the show branches convert it back to
        ' a number.
        locIdxColunaCargoRemun = CStr(idxColunaAdicionada)

        Dim col As SUGridColumn = trgMovimento.Column(idxColunaAdicionada)
        col.ToolTipType = SUGridToolTipType.SUGRID_TOOLTIP_VLIST

        ' The combo stores 0 or 1 as data and displays Não or Sim.
        Dim vNao As New SUGridVListItem With {.Data = CStr(0), .Text = "Não"}
        Dim vSim As New SUGridVListItem With {.Data = CStr(1), .Text = "Sim"}

        ' The cast requires VList to be a List(Of SUGridVListItem); any other type fails at
        ' runtime.
        CType(col.VList, List(Of SUGridVListItem)).Add(vNao)
        CType(col.VList, List(Of SUGridVListItem)).Add(vSim)
    End Sub

    Private Sub AdicionouColunaCNPJMandatoEletivo(idxColunaAdicionada As Integer)
        locIdxColunaCNPJMandatoEletivo = CStr(idxColunaAdicionada)

        Dim col As SUGridColumn = trgMovimento.Column(idxColunaAdicionada)
        col.ToolTipType = SUGridToolTipType.SUGRID_TOOLTIP_VLIST
        ' Repeats the CNPJ mask on the column itself and turns off thousand grouping, so the
        ' digits are not regrouped.
        col.ThousandDelimiter = False
        col.Mask = "00,000,000/0000-00"
    End Sub

    ''' <summary>
    ''' Holds the leave grid's sort state; the column index starts at 1.
    ''' </summary>
    Private Class OrdenacaoGrid
        Public Property IdxColuna As Integer = 1
        Public Property Ordem As Enums.Ordenacao
    End Class

    ''' <summary>
    ''' Holds one employee's vacation schedule: the concession date range, the leave reason that
    ''' interrupts vacation, the advance-payment flag and the vacation type.
    ''' </summary>
    Private Class ProgramacaoFeriasFuncionario
        Public Property DataFimConcessao As Date
        Public Property DataInicioConcessao As Date
        Public Property MotivoAfastamentoInterrupcaoFerias As Integer
        Public Property PagarComoAdiantamento As Boolean
        Public Property TipoFerias As Integer
    End Class

    ''' <summary>
    ''' A simple start and end date pair for a leave calculation period.
    ''' </summary>
    Private Class PeriodoApuracaoAfastamentoDTO
        Public Property DataFim As Date
        Public Property DataInicio As Date
    End Class

#End Region

End Class
