' Maps a licitação process description to the clsMenuAutorizacao that guards its edital menu, and
' declares the enuMenuLateral list of side-menu identifiers. Each shared property builds one
' clsMenuAutorizacao the first time it is read, keeps it in its private shared field and returns
' that same object on every later read. Most properties call the private RetornaMenuEdital(tag),
' which fixes the text to "Edital" so that only the tag differs. The dispensa-por-limite
' properties instead pass "Edital Simples" or "Edital Completo" themselves. The public
' RetornaMenuEdital overload looks at process type, modality, the concessão and registro de preço
' flags, and the law, then picks one of these properties or returns Nothing.
Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC

Public Class clsMenuProcessoLicitatorioRepository

  ''' <summary>
  ''' Side-menu identifiers, split into Lei 8666 and Lei 14133 variants plus suporte, ajuda and
  ''' configurações entries. Each member carries an EnumValue attribute string, and nothing in this
  ''' class reads the enum itself.
  ''' </summary>
  Public Enum enuMenuLateral
    <EnumValue("MenuRequisicao")> MenuRequisicao
    <EnumValue("MenuRequisicaoContratacao")> MenuRequisicaoContratacao
    <EnumValue("MenuAfastamentoLei8666")> MenuAfastamentoLei8666
    <EnumValue("MenuDispensaPorLimiteLei8666")> MenuDispensaPorLimiteLei8666
    <EnumValue("MenuDispensaPorJustificativaLei8666")> MenuDispensaPorJustificativaLei8666
    <EnumValue("MenuJustificativaInexigibilidadeLei8666")> MenuJustificativaInexigibilidadeLei8666
    <EnumValue("MenuChamamentoPublicoCredenciamentoLei8666")> MenuChamamentoPublicoCredenciamentoLei8666
    <EnumValue("MenuLicitacaoLei8666")> MenuLicitacaoLei8666
    <EnumValue("MenuConcorrenciaLei8666")> MenuConcorrenciaLei8666
    <EnumValue("MenuTomadaPrecoLei8666")> MenuTomadaPrecoLei8666
    <EnumValue("MenuConviteLei8666")> MenuConviteLei8666
    <EnumValue("MenuConcursoLei8666")> MenuConcursoLei8666
    <EnumValue("MenuLeilaoLei8666")> MenuLeilaoLei8666
    <EnumValue("MenuPregaoLei8666")> MenuPregaoLei8666
    <EnumValue("MenuContratacaoDiretaLei14133")> MenuContratacaoDiretaLei14133
    <EnumValue("MenuDispensaPorLimiteLei14133")> MenuDispensaPorLimiteLei14133
    <EnumValue("MenuDispensaPorJustificativaLei14133")> MenuDispensaPorJustificativaLei14133
    <EnumValue("MenuJustificativaInexigibilidadeLei14333")> MenuJustificativaInexigibilidadeLei14133
    <EnumValue("MenuChamamentoPublicoCredenciamentoLei14133")> MenuChamamentoPublicoCredenciamentoLei14133
    <EnumValue("MenuLicitacaoLei14133")> MenuLicitacaoLei14133
    <EnumValue("MenuConcorrenciaLei14133")> MenuConcorrenciaLei14133
    <EnumValue("MenuConcursoLei14133")> MenuConcursoLei14133
    <EnumValue("MenuLeilaoLei14133")> MenuLeilaoLei14133
    <EnumValue("MenuPregaoLei14133")> MenuPregaoLei14133
    <EnumValue("MenuSuporte")> MenuSuporte
    <EnumValue("MenuSuporteVisualizaRelatorio")> MenuSuporteVisualizaRelatorio
    <EnumValue("MenuSuporteResponsavelLicitacaoTce")> MenuSuporteResponsavelLicitacaoTce
    <EnumValue("MenuSuportePregaoEletronico")> MenuSuportePregaoEletronico
    <EnumValue("MenuAjuda")> MenuAjuda
    <EnumValue("MenuAjudaHelp")> MenuAjudaHelp
    <EnumValue("MenuAjudaSobre")> MenuAjudaSobre
    <EnumValue("MenuConfiguracoes")> MenuConfiguracoes
    <EnumValue("MenuConfiguracoes")> MenuConfiguracoesParametrosObrigatoriedadeDespesa
  End Enum

#Region "Menu Dispensa"

  ''' <summary>
  ''' Backing field for the lazy property below. It stays Nothing until the first read and is never
  ''' reset afterwards, so all callers share one instance.
  ''' </summary>
  Private Shared _dispensaPorLimiteSimplesLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Returned by the public RetornaMenuEdital for enuTipoProcesso.Dispensa under Lei8666. Unlike
  ''' the menus built by the helper, its text is "Edital Simples".
  ''' </summary>
  Public Shared ReadOnly Property DispensaPorLimiteSimplesLei8666() As clsMenuAutorizacao
    Get
      If _dispensaPorLimiteSimplesLei8666 Is Nothing Then
        _dispensaPorLimiteSimplesLei8666 = New clsMenuAutorizacao("Edital Simples", "mnuDispensa_FI01")
      End If
      Return _dispensaPorLimiteSimplesLei8666
    End Get
  End Property

  Private Shared _dispensaPorLimiteSimplesLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Returned for enuTipoProcesso.Dispensa when the law argument is anything other than Lei8666.
  ''' </summary>
  Public Shared ReadOnly Property DispensaPorLimiteSimplesLei14133() As clsMenuAutorizacao
    Get
      If _dispensaPorLimiteSimplesLei14133 Is Nothing Then
        _dispensaPorLimiteSimplesLei14133 = New clsMenuAutorizacao("Edital Simples", "mnuEdiDisLimSim14133")
      End If
      Return _dispensaPorLimiteSimplesLei14133
    End Get
  End Property

  Private Shared _dispensaPorLimiteCompletaLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Same text pattern as the simple variant but with "Edital Completo". The public
  ''' RetornaMenuEdital never returns this one, so it is obtained only by reading the property.
  ''' </summary>
  Public Shared ReadOnly Property DispensaPorLimiteCompletaLei8666() As clsMenuAutorizacao
    Get
      If _dispensaPorLimiteCompletaLei8666 Is Nothing Then
        _dispensaPorLimiteCompletaLei8666 = New clsMenuAutorizacao("Edital Completo", "mnuDispensa_FI02")
      End If
      Return _dispensaPorLimiteCompletaLei8666
    End Get
  End Property

  Private Shared _dispensaPorLimiteCompletaLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Lei 14133 counterpart of the "Edital Completo" menu; the dispatcher below does not return it
  ''' either.
  ''' </summary>
  Public Shared ReadOnly Property DispensaPorLimiteCompletaLei14133() As clsMenuAutorizacao
    Get
      If _dispensaPorLimiteCompletaLei14133 Is Nothing Then
        _dispensaPorLimiteCompletaLei14133 = New clsMenuAutorizacao("Edital Completo", "mnuEdiDisLimCom14133")
      End If
      Return _dispensaPorLimiteCompletaLei14133
    End Get
  End Property

  Private Shared _dispensaPorJustificativaLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Built through the private helper, so its text is "Edital". The dispatcher selects it for
  ''' DispensaJustificativa under Lei8666.
  ''' </summary>
  Public Shared ReadOnly Property DispensaPorJustificativaLei8666() As clsMenuAutorizacao
    Get
      If _dispensaPorJustificativaLei8666 Is Nothing Then
        _dispensaPorJustificativaLei8666 = RetornaMenuEdital("mnuJustificativ_FI01")
      End If
      Return _dispensaPorJustificativaLei8666
    End Get
  End Property

  Private Shared _dispensaPorJustificativaLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Selected for DispensaJustificativa under any non-Lei8666 law value.
  ''' </summary>
  Public Shared ReadOnly Property DispensaPorJustificativaLei14133() As clsMenuAutorizacao
    Get
      If _dispensaPorJustificativaLei14133 Is Nothing Then
        _dispensaPorJustificativaLei14133 = RetornaMenuEdital("mnuEdiDisJus14133")
      End If
      Return _dispensaPorJustificativaLei14133
    End Get
  End Property

#End Region

#Region "Menu Inexibilidade"

  Private Shared _inexigibilidadeLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Selected for Inexigibilidade under Lei8666 when the modality is anything except
  ''' ChamamentoPublicoCredenciamento. The concessão and registro de preço flags are not consulted.
  ''' </summary>
  Public Shared ReadOnly Property InexigibilidadeLei8666() As clsMenuAutorizacao
    Get
      If _inexigibilidadeLei8666 Is Nothing Then
        _inexigibilidadeLei8666 = RetornaMenuEdital("mnuInexigibili_FI01")
      End If
      Return _inexigibilidadeLei8666
    End Get
  End Property

  Private Shared _inexigibilidadeLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Lei 14133 counterpart, chosen under the same modality rule for any non-Lei8666 law.
  ''' </summary>
  Public Shared ReadOnly Property InexigibilidadeLei14133() As clsMenuAutorizacao
    Get
      If _inexigibilidadeLei14133 Is Nothing Then
        _inexigibilidadeLei14133 = RetornaMenuEdital("mnuEdiJusIne14133")
      End If
      Return _inexigibilidadeLei14133
    End Get
  End Property

#End Region

#Region "Menu Licitação"

  Private Shared _concorrenciaConcessaoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Selected for Licitacao/Concorrencia under Lei8666 whenever ehConcessao is True, whatever
  ''' ehRegistroPreco holds, because the concessão test runs first.
  ''' </summary>
  Public Shared ReadOnly Property ConcorrenciaConcessaoLei8666() As clsMenuAutorizacao
    Get
      If _concorrenciaConcessaoLei8666 Is Nothing Then
        _concorrenciaConcessaoLei8666 = RetornaMenuEdital("mnuConcorrencCo_FI01")
      End If
      Return _concorrenciaConcessaoLei8666
    End Get
  End Property

  Private Shared _concorrenciaConcessaoLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Lei 14133 concessão menu, chosen with the same precedence over registro de preço.
  ''' </summary>
  Public Shared ReadOnly Property ConcorrenciaConcessaoLei14133() As clsMenuAutorizacao
    Get
      If _concorrenciaConcessaoLei14133 Is Nothing Then
        _concorrenciaConcessaoLei14133 = RetornaMenuEdital("mnuEdiConCon14133")
      End If
      Return _concorrenciaConcessaoLei14133
    End Get
  End Property

  Private Shared _concorrenciaRegistroPrecoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Selected for Licitacao/Concorrencia under Lei8666 only when ehConcessao is False and
  ''' ehRegistroPreco is True.
  ''' </summary>
  Public Shared ReadOnly Property ConcorrenciaRegistroPrecoLei8666() As clsMenuAutorizacao
    Get
      If _concorrenciaRegistroPrecoLei8666 Is Nothing Then
        _concorrenciaRegistroPrecoLei8666 = RetornaMenuEdital("mnuConcorrencRP_FI01")
      End If
      Return _concorrenciaRegistroPrecoLei8666
    End Get
  End Property

  Private Shared _concorrenciaRegistroPrecoLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Chosen under the same flag combination as the Lei8666 registro de preço menu, for any
  ''' non-Lei8666 law.
  ''' </summary>
  Public Shared ReadOnly Property ConcorrenciaRegistroPrecoLei14133() As clsMenuAutorizacao
    Get
      If _concorrenciaRegistroPrecoLei14133 Is Nothing Then
        _concorrenciaRegistroPrecoLei14133 = RetornaMenuEdital("mnuEdiConSRP14133")
      End If
      Return _concorrenciaRegistroPrecoLei14133
    End Get
  End Property

  Private Shared _concorrenciaLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Plain concorrência menu, used as the fallback when both flags are False.
  ''' </summary>
  Public Shared ReadOnly Property ConcorrenciaLei8666() As clsMenuAutorizacao
    Get
      If _concorrenciaLei8666 Is Nothing Then
        _concorrenciaLei8666 = RetornaMenuEdital("mnuConcorrencia_FI01")
      End If
      Return _concorrenciaLei8666
    End Get
  End Property

  Private Shared _concorrenciaLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Fallback concorrência menu for non-Lei8666 laws when both flags are False.
  ''' </summary>
  Public Shared ReadOnly Property ConcorrenciaLei14133() As clsMenuAutorizacao
    Get
      If _concorrenciaLei14133 Is Nothing Then
        _concorrenciaLei14133 = RetornaMenuEdital("mnuEdiConNor14133")
      End If
      Return _concorrenciaLei14133
    End Get
  End Property

#End Region

#Region "Menu Tomada Preco/ Convite"

  Private Shared _tomadaPrecoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Returned for the TomadaPreco modality regardless of the law argument. The dispatcher has no
  ''' 14133 branch for it.
  ''' </summary>
  Public Shared ReadOnly Property TomadaPrecoLei8666() As clsMenuAutorizacao
    Get
      If _tomadaPrecoLei8666 Is Nothing Then
        _tomadaPrecoLei8666 = RetornaMenuEdital("mnuTomadaPreco_FI01")
      End If
      Return _tomadaPrecoLei8666
    End Get
  End Property

  Private Shared _conviteLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Returned for the Convite modality regardless of the law argument.
  ''' </summary>
  Public Shared ReadOnly Property ConviteLei8666() As clsMenuAutorizacao
    Get
      If _conviteLei8666 Is Nothing Then
        _conviteLei8666 = RetornaMenuEdital("mnuConvite_FI01")
      End If
      Return _conviteLei8666
    End Get
  End Property

#End Region

#Region "Menu Concurso"

  Private Shared _concursoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Selected for Licitacao/Concurso under Lei8666. Neither flag affects concurso.
  ''' </summary>
  Public Shared ReadOnly Property ConcursoLei8666() As clsMenuAutorizacao
    Get
      If _concursoLei8666 Is Nothing Then
        _concursoLei8666 = RetornaMenuEdital("mnuConcurso_FI01")
      End If
      Return _concursoLei8666
    End Get
  End Property

  Private Shared _concursoLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Concurso menu for any non-Lei8666 law.
  ''' </summary>
  Public Shared ReadOnly Property ConcursoLei14133() As clsMenuAutorizacao
    Get
      If _concursoLei14133 Is Nothing Then
        _concursoLei14133 = RetornaMenuEdital("mnuEdiCon14133")
      End If
      Return _concursoLei14133
    End Get
  End Property


#End Region

#Region "Menu Leilao"

  Private Shared _leilaoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Selected for Licitacao/Leilao under Lei8666, with the flags ignored.
  ''' </summary>
  Public Shared ReadOnly Property LeilaoLei8666() As clsMenuAutorizacao
    Get
      If _leilaoLei8666 Is Nothing Then
        _leilaoLei8666 = RetornaMenuEdital("mnuLeilao_FI01")
      End If
      Return _leilaoLei8666
    End Get
  End Property

  Private Shared _leilaoLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Leilão menu for any non-Lei8666 law.
  ''' </summary>
  Public Shared ReadOnly Property LeilaoLei14133() As clsMenuAutorizacao
    Get
      If _leilaoLei14133 Is Nothing Then
        _leilaoLei14133 = RetornaMenuEdital("mnuEdiLei14133")
      End If
      Return _leilaoLei14133
    End Get
  End Property

#End Region

#Region "Menu Alienação de Bens"

  Private Shared _alienacaoBensConcorrenciaLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Returned for the AlienacaoBens modality under any law value.
  ''' </summary>
  Public Shared ReadOnly Property AlienacaoBensConcorrenciaLei8666() As clsMenuAutorizacao
    Get
      If _alienacaoBensConcorrenciaLei8666 Is Nothing Then
        _alienacaoBensConcorrenciaLei8666 = RetornaMenuEdital("mnuConcorrencAl_FI01")
      End If
      Return _alienacaoBensConcorrenciaLei8666
    End Get
  End Property

  Private Shared _alienacaoBensTomadaPrecoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Returned for the AlienacaoDeBensTomadaPreco modality under any law value.
  ''' </summary>
  Public Shared ReadOnly Property AlienacaoBensTomadaPrecoLei8666() As clsMenuAutorizacao
    Get
      If _alienacaoBensTomadaPrecoLei8666 Is Nothing Then
        _alienacaoBensTomadaPrecoLei8666 = RetornaMenuEdital("mnuTomadaPrecoA_FI01")
      End If
      Return _alienacaoBensTomadaPrecoLei8666
    End Get
  End Property

#End Region

#Region "Menu Pregão"

  Private Shared _pregaoRegistroPrecoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Selected for Licitacao/Pregao under Lei8666 when ehRegistroPreco is True. ehConcessao is
  ''' ignored for pregão.
  ''' </summary>
  Public Shared ReadOnly Property PregaoRegistroPrecoLei8666() As clsMenuAutorizacao
    Get
      If _pregaoRegistroPrecoLei8666 Is Nothing Then
        _pregaoRegistroPrecoLei8666 = RetornaMenuEdital("mnuPregaoSRP_FI01")
      End If
      Return _pregaoRegistroPrecoLei8666
    End Get
  End Property

  Private Shared _pregaoRegistroPrecoLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Pregão registro de preço menu for non-Lei8666 laws.
  ''' </summary>
  Public Shared ReadOnly Property PregaoRegistroPrecoLei14133() As clsMenuAutorizacao
    Get
      If _pregaoRegistroPrecoLei14133 Is Nothing Then
        _pregaoRegistroPrecoLei14133 = RetornaMenuEdital("mnuEdiPreSRP14133")
      End If
      Return _pregaoRegistroPrecoLei14133
    End Get
  End Property

  Private Shared _pregaoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Plain pregão menu under Lei8666, used when ehRegistroPreco is False.
  ''' </summary>
  Public Shared ReadOnly Property PregaoLei8666() As clsMenuAutorizacao
    Get
      If _pregaoLei8666 Is Nothing Then
        _pregaoLei8666 = RetornaMenuEdital("mnuPregao_FI01")
      End If
      Return _pregaoLei8666
    End Get
  End Property

  Private Shared _pregaoLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Plain pregão menu for non-Lei8666 laws.
  ''' </summary>
  Public Shared ReadOnly Property PregaoLei14133() As clsMenuAutorizacao
    Get
      If _pregaoLei14133 Is Nothing Then
        _pregaoLei14133 = RetornaMenuEdital("mnuEdiPreNor14133")
      End If
      Return _pregaoLei14133
    End Get
  End Property

#End Region

#Region "Menu Credenciamento"

  Private Shared _chamamentoPublicoCredenciamentoLei8666 As clsMenuAutorizacao
  ''' <summary>
  ''' Reached through the Inexigibilidade branch, not Licitacao. Under Lei8666, a
  ''' ChamamentoPublicoCredenciamento modality takes the place of the generic inexigibilidade menu.
  ''' </summary>
  Public Shared ReadOnly Property ChamamentoPublicoCredenciamentoLei8666() As clsMenuAutorizacao
    Get
      If _chamamentoPublicoCredenciamentoLei8666 Is Nothing Then
        _chamamentoPublicoCredenciamentoLei8666 = RetornaMenuEdital("mnuChaPubCre_FI01")
      End If
      Return _chamamentoPublicoCredenciamentoLei8666
    End Get
  End Property

  Private Shared _chamamentoPublicoCredenciamentoLei14133 As clsMenuAutorizacao
  ''' <summary>
  ''' Credenciamento menu reached the same way for non-Lei8666 laws.
  ''' </summary>
  Public Shared ReadOnly Property ChamamentoPublicoCredenciamentoLei14133() As clsMenuAutorizacao
    Get
      If _chamamentoPublicoCredenciamentoLei14133 Is Nothing Then
        _chamamentoPublicoCredenciamentoLei14133 = RetornaMenuEdital("mnuEdiChaPubCre14133")
      End If
      Return _chamamentoPublicoCredenciamentoLei14133
    End Get
  End Property

#End Region

  ''' <summary>
  ''' Common factory for every edital menu except the dispensa-por-limite ones: the text is fixed to
  ''' "Edital" and only the tag varies. It creates a new object on each call, so the caching lives
  ''' in the calling properties.
  ''' </summary>
  Private Shared Function RetornaMenuEdital(tag As String) As clsMenuAutorizacao
    Return New clsMenuAutorizacao("Edital", tag)
  End Function

  ''' <summary>
  ''' Resolves the menu in stages: an outer Select on process type, an inner Select on modality for
  ''' Licitacao only, then the law and the flags. Example: Licitacao, Concorrencia, ehConcessao
  ''' True, ehRegistroPreco True and Lei14133. This fails the Lei8666 test, passes the concessão
  ''' test first, and returns ConcorrenciaConcessaoLei14133 with tag mnuEdiConCon14133.
  ''' </summary>
  Public Shared Function RetornaMenuEdital(cdTipoProcesso As enuTipoProcesso, cdTipoModalidade As enuTipoModalidade, ehConcessao As Boolean, ehRegistroPreco As Boolean, leiLicitacao As enuLeiLicitacao) As clsMenuAutorizacao
    Select Case cdTipoProcesso
      ' Dispensa always yields an "Edital Simples" menu. Modality and both flags are ignored here.
      Case enuTipoProcesso.Dispensa
        ' Only Lei8666 is tested explicitly throughout this method, so every other law value falls
        ' into the 14133 menus.
        If leiLicitacao = enuLeiLicitacao.Lei8666 Then
          Return DispensaPorLimiteSimplesLei8666()
        Else
          Return DispensaPorLimiteSimplesLei14133()
        End If
      Case enuTipoProcesso.DispensaJustificativa
        If leiLicitacao = enuLeiLicitacao.Lei8666 Then
          Return DispensaPorJustificativaLei8666()
        Else
          Return DispensaPorJustificativaLei14133()
        End If
      Case enuTipoProcesso.Inexigibilidade
        If leiLicitacao = enuLeiLicitacao.Lei8666 Then
          ' The credenciamento check lives inside Inexigibilidade, so that modality under another
          ' process type never reaches these two menus.
          If cdTipoModalidade = enuTipoModalidade.ChamamentoPublicoCredenciamento Then
            Return ChamamentoPublicoCredenciamentoLei8666()
          Else
            Return InexigibilidadeLei8666()
          End If
        Else
          If cdTipoModalidade = enuTipoModalidade.ChamamentoPublicoCredenciamento Then
            Return ChamamentoPublicoCredenciamentoLei14133()
          Else
            Return InexigibilidadeLei14133()
          End If
        End If
      Case enuTipoProcesso.Licitacao
        ' Modality is examined only for Licitacao. The other three handled process types return
        ' before this point.
        Select Case cdTipoModalidade
          Case enuTipoModalidade.Concorrencia
            If leiLicitacao = enuLeiLicitacao.Lei8666 Then
              ' Concessão is checked before registro de preço, so when both flags are True the
              ' concessão menu wins.
              If ehConcessao Then
                Return ConcorrenciaConcessaoLei8666()
              ElseIf ehRegistroPreco Then
                Return ConcorrenciaRegistroPrecoLei8666()
              Else
                Return ConcorrenciaLei8666()
              End If
            Else
              If ehConcessao Then
                Return ConcorrenciaConcessaoLei14133()
              ElseIf ehRegistroPreco Then
                Return ConcorrenciaRegistroPrecoLei14133()
              Else
                Return ConcorrenciaLei14133()
              End If
            End If
          ' TomadaPreco, Convite and both alienação modalities return their Lei8666 menu for any
          ' law value.
          Case enuTipoModalidade.TomadaPreco
            Return TomadaPrecoLei8666()
          Case enuTipoModalidade.Convite
            Return ConviteLei8666()
          Case enuTipoModalidade.Concurso
            If leiLicitacao = enuLeiLicitacao.Lei8666 Then
              Return ConcursoLei8666()
            Else
              Return ConcursoLei14133()
            End If
        Case enuTipoModalidade.Leilao
          If leiLicitacao = enuLeiLicitacao.Lei8666 Then
            Return LeilaoLei8666()
          Else
            Return LeilaoLei14133()
          End If
        Case enuTipoModalidade.AlienacaoBens
          Return AlienacaoBensConcorrenciaLei8666()
        Case enuTipoModalidade.AlienacaoDeBensTomadaPreco
            Return AlienacaoBensTomadaPrecoLei8666()
          Case enuTipoModalidade.Pregao
            If leiLicitacao = enuLeiLicitacao.Lei8666 Then
              ' Pregão branches on ehRegistroPreco alone.
              If ehRegistroPreco Then
                Return PregaoRegistroPrecoLei8666()
              Else
                Return PregaoLei8666()
              End If
            Else
              If ehRegistroPreco Then
                Return PregaoRegistroPrecoLei14133()
              Else
                Return PregaoLei14133()
              End If
            End If
        End Select
    End Select
    ' Reached when the process type is none of the four handled ones, or when a Licitacao modality
    ' has no Case, such as ChamamentoPublicoCredenciamento. Callers then get Nothing rather than
    ' an exception.
    Return Nothing
  End Function

End Class
