Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Class clrMovimentoFaixaTempo

    Inherits SUControlador


#Region " Declarações "

    Private locCdCargoAnterior As Short
    Private locVlrTotalCargo As Double
    Private locSaltarDePagina As Short
    Private locQuebrouCargo As Short
    Private locLogOperacao As Short ' 0 => Inclusão  1 => alteração

    Private snpFaixaTempo As DAORecordset
    Private snpHistoricoFaixaTempo As DAORecordset
    Private snpHistoricoFaixaTempoConcessao As DAORecordset
    Private snpMovimentoFaixaTempo As DAORecordset
    Private SnpHistoricoAfastamento As DAORecordset
    Private SnpPeriodoAnteriorInicioGP As DAORecordset

    Private SnpReverteTempoServico As DAORecordset
    Private SnpExcluiReverterTS As DAORecordset

    Private LocDiasLicenca() As typQualquer
    Private LocDiasLicencaAnt() As typQualquer
    Private i As Short

    Private LocDtFimConcessaoAnterior
    Private LocNrDiasConceder As Short
    Private LocNrDiasInterrompidos As Short
    Private LocInConfirmaCancela As Short
    Private LocExclGrid As Short

    Private locImprimeCabecalho As Short
    Private locNivelCabecalho As Short

    Private LocTamanhoMascara As Short

    Private snpRelatorio, snpFuncionario As DAORecordset
    Private snpWork As DAORecordset

    Private locprivez As Short
    Private snpControleQuebra As DAORecordset

    Private locTabNiveis() As GlbTotais
    Private locIndNivel As Short
    Private locIndAux As Short
    Private LocControle As Short
    Private locImprimeTotal As Short
    Private locEntrouForm As Short
    Private locLen As Short
    Private LocDataEspecifica As Boolean

    Private Linhas As Short
    'Variável para receber o valor do campo InCalculoFechado, da tabela de período, 
    'para fazer a crítica quando estiver fechado o período e não permitir inclusão
    'de mais movimento, pois no outro Sistema ESS, optou por não repetir esta crítica
    'no servidor de DAO, devido a ser uma crítica de tela e não de consistência 
    'de banco de dados.
    Private LocInCalculoFechado As Short

    ' Variável para receber o valor do campo GlfInPagamentoPecunia nas quadras 19 a 31
    Private GlfInPagamentoPecunia As Short
    Private linhaSelecionada As Short 'usada no BeforeRowDeactivate da trgDiasLicenca
    Dim locExcluiLinhaDiasLicenca As Short 'usada na exclusao da linha selecionada

    'Novo campo acrescentado para inclusão de dados na matriz após a tela já ter sido carregada.
    Private locFaixaEhLicenccaPremio As Boolean

    'Armazena o a variável GlfID_Ato_Legal_Faixa_Tempo do último registro
    Private GlfID_Ato_Legal_Faixa_Tempo As Integer
    Private GlfID_Ato_Legal_Faixa_Tempo_Controle As Integer
    Private locUtilizaAtoLegal As Short

    Private WithEvents glfGridPeriodoFaixaTempo As clsGridData
    Private Const FormaAbonoPecuniarioFolha As String = "B"
    Private Const FormaAbonoPecuniarioFolhaCompl As String = "C"
    Private Const FormaGozo As String = "F"
    Private Const FormaPecuniaParcelasAnuais As String = "P"
    Private Const FormaReverterTS As String = "T"
    Private Const ConcessaoDeLicencaPremioAbonoPecuniario As Short = 27
    Private Const ConcessaoDeLicencaPremioGozo As Short = 29
    Private Const ConcessaoDeLicencaPremioAbonoPecParcelasAnuais As Short = 30
    Private Const ConcessaoDeLicencaPremioReverterParaTS As Short = 31

#End Region

#Region " Referências a outros Objetos gerados pelo IDE "

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Private glfExclusao_lazy As clsContainer
    ''' <summary>
    ''' The container is created on the first read. Setting it to Nothing makes the next read create
    ''' a fresh one.
    ''' </summary>
    Private Property glfExclusao() As clsContainer
        Get
            If glfExclusao_lazy Is Nothing Then glfExclusao_lazy = New clsContainer
            Return glfExclusao_lazy
        End Get
        Set(ByVal value As clsContainer)
            glfExclusao_lazy = value
        End Set
    End Property

    'Armazena o último código do funcionário selecionado
    'Armazena o último sequencial do contrato de trabalho do funcionário selecionado
    Private glfsqContrato As Short

#End Region

#Region " Controles declarados/instanciados "
#If Not IDE_SUGUI Then

    '-------------------------
    'COMPONENTES
    '-------------------------
#End If
#End Region

    '------------------------------------------------------------
    ' Function com objetivo de substituir a função "Alinha6"
    '------------------------------------------------------------
    Private Function Alinha(ByVal PPalavra As String,
                                           ByVal pTamanho As Short,
                                           ByVal PDirecao As String) As String

        Dim PPos As Short
        Alinha = Space(pTamanho)
        ' Any direction other than "E", "C" or "D" returns pTamanho blanks.
        Select Case PDirecao
            Case "E" 'alinhar a palavra a esquerda
                ' The Mid statement overwrites in place and never changes the string's length, so
                ' the result is always pTamanho wide and text past the end is cut off.
                Mid(Alinha, 1) = PPalavra
            Case "C" 'alinhar a palavra no centro ( nao e confiavel, 
                ' ...pois no caso da palavra ser impar, pode atrapalhar o posicionamento)
                PPos = ((pTamanho - Len6(PPalavra)) / 2) + 1
                If PPos = 0 Then PPos = 1
                Mid(Alinha, PPos) = PPalavra
            Case "D" 'alinhar a palavra a direita
                ' Field 10 and word 3 gives 10 - 2 = 8, so the word fills columns 8 to 10.
                PPos = Len6(Alinha) - (Len6(PPalavra) - 1)
                If PPos = 0 Then PPos = 1
                Mid(Alinha, PPos) = PPalavra
        End Select

    End Function

    ''' <summary>
    ''' Runs once per record read. It prints the previous position's total when the position code
    ''' changes, then starts a new count.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If locCdCargoAnterior = CargoLido Then
            Exit Sub
        End If
        ' The first position and any position with a zero count print no total, because the
        ' running total is still 0.
        If locVlrTotalCargo > 0 Then
            ' -1 is the Visual Basic True value used by these Short flags.
            locQuebrouCargo = -1
            ImprimeLinha("")
            locImprimeTotal = 0
            ImprimeLinha("                   Total do Cargo ")
            ImprimeLinha(String6(61, " ") & "Quantidade ==> " & Format6(locVlrTotalCargo, "@@@@"))
        End If
        ' Reads the level from the current snpControleQuebra record, so that record must already
        ' be on the new position. No new break is requested while glbSaltouPagina shows the page
        ' has already been changed.
        If (
           (
             snpControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina _
             Or dadosSelecaoFuncionario.inCargoSaltaPagina
            ) _
            And (
                 glbSaltouPagina = 0
                 )
           ) Then
            locSaltarDePagina = -1
        End If
        ' This reset must come after the total is printed, or the printed quantity would be 0.
        locCdCargoAnterior = CargoLido
        locVlrTotalCargo = 0

    End Sub

    ''' <summary>
    ''' locTabNiveis works as a stack of open unit levels, with locIndNivel pointing at the deepest
    ''' one. Deeper levels are pushed without printing anything. Returning to the same or a higher
    ''' level closes the open ones and prints their totals.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        ' This local i hides the field i, so the loop leaves the field unchanged.
        Dim i As Short
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1

            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If
        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' This branch reads entry locIndNivel - 1, so it relies on locIndNivel being at least
            ' 1.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra.Fields("cdLotacao").Value Then
                locTabNiveis(locIndNivel - 1).reglidos = locTabNiveis(locIndNivel - 1).reglidos + locTabNiveis(locIndNivel).reglidos
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
            End If
        Else
            ' The loop counts array positions down to the value NivelLido, so it treats position
            ' and level number as the same. Each level adds its count to its parent before it
            ' prints, so counts build up from the deepest level upward.
            For i = locIndNivel To NivelLido Step -1
                If i > 0 Then
                    locTabNiveis(i - 1).reglidos = locTabNiveis(i - 1).reglidos + locTabNiveis(i).reglidos
                End If
                Imprimir_Totais_Por_Nivel(i)
                If i > NivelLido Then
                    Inicializar_Array_De_Niveis(i, -1)
                Else
                    Inicializar_Array_De_Niveis(i, 0)
                End If
            Next i
            ' After the loop, i is NivelLido - 1. For example, going from position 3 to level 1
            ' runs i = 3, 2, 1, ends with i = 0, and sets locIndNivel to 1. Level 0 ends with i =
            ' -1 and gives 0.
            locIndNivel = If(i >= 0, i + 1, 0)
        End If
    End Sub

End Class
