Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports SULibrary
Imports VBLibrary

Partial Public Class clrInstalacaoFerias
  Inherits SULibrary.SUControlador

#Region "Declarações"

  'Controle
  Private locfBotao1 As Short

  'Conjuntos de Registros
  Private snpInstalacaoFerias As DAORecordset
  Private snpInstalacaoAusenciaFerias As DAORecordset
  Private snpInstalacaoAfastamentoFerias As DAORecordset
  Private snpInstalacaoGeral As DAORecordset
  Private snpInstalacaoFaltaFerias As DAORecordset

  'passar
  Private glfAusencia() As typInstalFaltaFerias
  Private glfFaltas() As typFaltas
  Private locAfastamento() As typAfastamento
  Private locTabItens() As String
  'controle do Método
  Private locRetorno As Short
  Private locContador As Short

  Private LocAusenciaDe As Short
  Private LocAfastamentoDe As Short


  Private locPrimeiraVez As Boolean

  Dim locMesesPrescricaoANT As Short

  Private locVerificaLinha As Boolean
#End Region

  Public WithEvents mskCdTipoFerias As SUControls.ISUMask
  Public WithEvents chkInPagtoFeriasDobro As SUControls.ISUCheckBox
  Public WithEvents tabParametrizaFerias As SUControls.ISUSSTab
  Public WithEvents chkinPagarComoAdto As SUControls.ISUCheckBox
  Public WithEvents chkinTransitarIntegMesInicio As SUControls.ISUCheckBox
  Public WithEvents chkinPagaAdtoAnalitico As SUControls.ISUCheckBox
  Public WithEvents chkInPagtoFolha As SUControls.ISUCheckBox
  Public WithEvents chkinPgtoDiferencaFerias As SUControls.ISUCheckBox
  Public WithEvents optIntegral As SUControls.ISUOptionButton
  Public WithEvents optProporcional As SUControls.ISUOptionButton
  Public WithEvents optIntegralAberto As SUControls.ISUOptionButton
  Public WithEvents optProporcionalAberto As SUControls.ISUOptionButton
  Public WithEvents chkinPgtoFerias As SUControls.ISUCheckBox
  Public WithEvents chkinPgtoVerbasFerias As SUControls.ISUCheckBox
  Public WithEvents chkinFeriasProporcional As SUControls.ISUCheckBox
  Public WithEvents chkinPgtoMediaFerias As SUControls.ISUCheckBox
  Public WithEvents chkinMediaProporcional As SUControls.ISUCheckBox
  Public WithEvents optTransitaVerbasInicio As SUControls.ISUOptionButton
  Public WithEvents optTransitaVerbasPgto As SUControls.ISUOptionButton
  Public WithEvents chkinPgtoSalarioMesFerias As SUControls.ISUCheckBox
  Public WithEvents cmdCdTipoFeriasAnterior As SUControls.ISUCommandButton
  Public WithEvents txtDsTipoFerias As SUControls.ISUMask
  Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
  Public WithEvents mskcdAfastamento As SUControls.ISUMask


  'Rotinas que recebem dados do textos conforme código ENTRADA: Ptexto (códido do texto)
  Private Function BuscaTexto(ByVal Ptexto As Object) As String
    Dim lcTexto As String
    Dim rs As DAORecordset
    lcTexto = ""
    ' Ptexto is placed in the SQL without quotes, so it must be a numeric code.
    glbSQL = "SELECT DsTexto FROM Texto where cdTexto = " & Ptexto
    ' The branch is taken when the call returns True (-1): Not -1 is 0, and 0 = 0 holds.
    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs)) = 0 Then
      If rs.RecordCount > 0 Then
        ' Only the first matching row is read; with no row the result stays an empty string.
        lcTexto = rs("dsTexto").Value
      End If
      rs.Close()
    End If
    Return lcTexto
  End Function

  Public Sub subDesabilitainPagtoDobro()

    '*======================================================================================*
    '* Objetivo: Inibir ou nao a opcao pgto dobro ferias para o tipo de ferias: se ja houve *
    '*           pagamento no periodo, desabilitar a opcao de gerar pagto de ferias dobrado *
    '*======================================================================================*
    glbSQL = "Select PeriodoAquisicao.cdMatricula from PeriodoConcessao inner join PeriodoAquisicao"
    glbSQL = glbSQL & " on PeriodoAquisicao.cdMatricula = PeriodoConcessao.cdMatricula"
    glbSQL = glbSQL & " and PeriodoAquisicao.sqContrato = PeriodoConcessao.sqContrato"
    glbSQL = glbSQL & " and PeriodoAquisicao.dtInicioPeriodo = PeriodoConcessao.dtInicioPeriodo"
    glbSQL = glbSQL & " and PeriodoAquisicao.nrPeriodo = PeriodoConcessao.nrPeriodo"
    glbSQL = glbSQL & " where cdTipoFerias =" & Val(mskCdTipoFerias.Text)
    ' The date goes in as a #mm/dd/yyyy# literal, the form Jet reads for dates, so the filter does
    ' not follow the regional date format.
    glbSQL = glbSQL & " and dtInicioConcessao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

    ' -1 is the stored True value of a Yes/No field.
    glbSQL = glbSQL & " and InPagtoFeriasDobro = -1"
    Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

    'Desabilita pagto dobro enquanto estiver gerando historico
    chkInPagtoFeriasDobro.Enabled = glbSnapShot.EOF

    'fechando recordset'
    glbSnapShot.Close()


  End Sub

  Public Sub chkinHorasMesCompetencia_Enter()

    Try

      'Ajustando o tab quando entra com o foco para não exibir o total de módulos
      Call modRotinasForms.TrocaTab(tabParametrizaFerias, 0)

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  Public Sub chkinPagarComoAdto_Click()

    Try

      'Verificando se o check box esta habilitado
      If chkinPagarComoAdto.Value = 1 Then

        'Analisa o valor do check box da folha
        If chkinTransitarIntegMesInicio.Value = 1 Then
          ' Moving the integration to the start month and paying the advance as analytic exclude
          ' each other, so the analytic option is cleared here.
          chkinPagaAdtoAnalitico.Enabled = False
          chkinPagaAdtoAnalitico.Value = 0
        Else
          chkinPagaAdtoAnalitico.Enabled = True
        End If

      Else
        chkinPagaAdtoAnalitico.Enabled = False
        chkinPagaAdtoAnalitico.Value = 0

      End If

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  Public Sub chkInPagtoFolha_Click()

    Try

      'Verificando se o check box esta habilitado
      If chkInPagtoFolha.Value = 1 Then

        'Ao selecionar que pagará na folha e como a verba de férias é desconsiderada do salário, o usuario podera optar por pagar como adiantamento
        chkinPagarComoAdto.Enabled = True

      Else
        ' Pay as advance depends on paying in payroll, so unchecking payroll also clears it.
        chkinPagarComoAdto.Enabled = False
        chkinPagarComoAdto.Value = 0

      End If

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub


  Public Sub chkinPgtoAdiantamento_Click()

    Try

      'Faz com que seja efetuada as validações quando toda a tela for preenchida
      Call cbkMarcador(False)

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  Public Sub chkinPgtoDiferencaFerias_Leave()

    Try

      'Verificando se os campos obrigatórios foram informados
      If supValidaCampo(chkinPgtoDiferencaFerias) = False Then

        'Saindo do evento
        Exit Sub

      End If

      'Verificando o valor da Ferias do mês anterior, conforme a regra: '
      ' Ferias proporcional 
      ' Ferias integral 
      ' Integral, sobre período aberto 
      ' Proporcional, sobre período aberto 
      If chkinPgtoDiferencaFerias.Value = 1 Then

        optIntegral.Enabled = True
        optProporcional.Enabled = True
        optIntegralAberto.Enabled = True
        optProporcionalAberto.Enabled = True

        'Voltando o foco 
        Call supVoltaCampo(optIntegral)


      Else

        ' Each option is cleared as well as disabled, so no hidden choice stays selected while
        ' differences are off.
        optIntegral.Enabled = False
        optIntegral.Value = False
        optProporcional.Enabled = False
        optProporcional.Value = False
        optIntegralAberto.Enabled = False
        optIntegralAberto.Value = False
        optProporcionalAberto.Enabled = False
        optProporcionalAberto.Value = False

      End If

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  'Onde alterar o funcionamento visual?
  '- Controles analisados para determinar o comportamento: chkinInportoFerias, chkinPagtoVerbasFerias, chkinFeriasProporcional, chkinPgtoMediaFerias, chkinMediaProporcional
  Public Sub chkInPgtoFerias_Click()

    Try

      'Verificando o valor do pagamento com integralização do mes seguinte
      If chkinPgtoFerias.Value = 1 Then

        ' Proportional vacation is offered only when payment is not made of items, the same rule
        ' chkinPgtoVerbasFerias_Click applies.
        If chkinPgtoVerbasFerias.Value = 0 Then

          'Habilitando o pagamento como férias proporcionais
          chkinFeriasProporcional.Enabled = True

        End If

      Else

        'chkinFeriasProporcional
        chkinFeriasProporcional.Enabled = False
        chkinFeriasProporcional.Value = 0

      End If

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  Public Sub chkInPgtoMediaFerias_Click()

    Try

      'Analisando se a media de ferias será paga
      If chkinPgtoMediaFerias.Value = 1 Then

        ' Proportional average is offered only when payment is not made of items.
        If chkinPgtoVerbasFerias.Value = 0 Then

          'Habilitando o pagamento de media proporcional
          chkinMediaProporcional.Enabled = True

        End If

      Else

        'chkinMediaProporcional
        chkinMediaProporcional.Enabled = False
        chkinMediaProporcional.Value = 0

      End If

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  'Onde alterar o funcionamento visual?
  '- Controles analisados para determinar o comportamento: chkinPagarComoAdto, chkInPagtoFolha
  Public Sub chkinPgtoVerbasFerias_Click()

    Try

      'Caso o pagamento seja composto de verbas
      If chkinPgtoVerbasFerias.Value = 1 Then

        'Ao selecionar que o pagamento será composto de Verbas, é mandatório que a verba de férias será desconsiderada do salario
        chkInPagtoFolha.Value = 0
        chkInPagtoFolha.Enabled = False
        chkinPagarComoAdto.Value = 0
        chkinPagarComoAdto.Enabled = False
        chkinPgtoFerias.Enabled = True

        'Desabitando o pagamento de férias proporcionais
        chkinFeriasProporcional.Value = 0
        chkinFeriasProporcional.Enabled = False

        'Desabilitando o pagamento do 1/12 de férias proporcionais
        chkinMediaProporcional.Value = 0
        chkinMediaProporcional.Enabled = False

        ' With items, the transition is fixed to the start option and both option buttons are
        ' locked.
        optTransitaVerbasInicio.Value = True
        optTransitaVerbasInicio.Enabled = False
        optTransitaVerbasPgto.Enabled = False

        'Desabilitando a opção de tranitar para o mês de inicio a integração da folha do mês após as férias
        chkinTransitarIntegMesInicio.Enabled = False
        chkinTransitarIntegMesInicio.Value = 0

        'Desabilitando a opção de pagar o adiantamento como analitico
        chkinPagaAdtoAnalitico.Enabled = False
        chkinPagaAdtoAnalitico.Value = 0

      Else

        'Habilitando o pagamento na folha
        chkInPagtoFolha.Enabled = True

        'Verificando se o check box esta habilitado
        If chkInPagtoFolha.Value = 1 Then

          'Ao selecionar que pagará na folha e como a verba de férias é desconsiderada do salário, o usuario podera optar por pagar como adiantamento
          chkinPagarComoAdto.Enabled = True

        End If

        'Habilitando o pagamento de férias proporcionais
        chkinFeriasProporcional.Value = 0
        chkinFeriasProporcional.Enabled = True

        'Habilitando o pagamento do 1/12 de férias proporcionais
        chkinMediaProporcional.Value = 0
        chkinMediaProporcional.Enabled = True
        'Habilitando a opção de iniciar a transição para as verbas

        optTransitaVerbasInicio.Enabled = True
        optTransitaVerbasPgto.Enabled = True
        ' Switching items off sets the transition back to the payment option.
        optTransitaVerbasPgto.Value = True

        'Habilitando a opção de tranitar para o mês de inicio a integração da folha do mês após as férias
        chkinTransitarIntegMesInicio.Enabled = True

      End If

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  Public Sub chkinTransitarIntegMesInicio_Click()

    Try

      ' Moving the integration to the start month rules out proportional vacation, proportional
      ' average, payment made of items, the salary of the vacation month and the analytic advance.
      If chkinTransitarIntegMesInicio.Value = 1 Then

        'Desabilitando o pagamento de férias proporcionais
        chkinFeriasProporcional.Enabled = False
        chkinFeriasProporcional.Value = 0

        'Desabilitando o pagamento do 1/12 de férias proporcionais
        chkinMediaProporcional.Enabled = False
        chkinMediaProporcional.Value = 0

        'Desabilitando o pagamento composto de verbas em férias
        chkinPgtoVerbasFerias.Enabled = False
        chkinPgtoVerbasFerias.Value = 0

        'Desabilitando o pagamento com salario e verbas do mês de férias
        chkinPgtoSalarioMesFerias.Enabled = False
        chkinPgtoSalarioMesFerias.Value = 0

        'Desabilitando a opção de iniciar a transição das verbas
        optTransitaVerbasInicio.Enabled = False
        optTransitaVerbasInicio.Value = True
        optTransitaVerbasPgto.Enabled = False

        'Desabilitando a opção de pagar o adiantamento como analitico
        chkinPagaAdtoAnalitico.Enabled = False
        chkinPagaAdtoAnalitico.Value = 0

      Else

        'Habilitando o pagamento de férias proporcionais
        chkinFeriasProporcional.Enabled = True

        'Habilitando o pagamento do 1/12 de férias proporcionais
        chkinMediaProporcional.Enabled = True

        'Habilitando o pagamento composto de verbas em férias
        chkinPgtoVerbasFerias.Enabled = True

        chkinPgtoSalarioMesFerias.Enabled = True

        'Habilitando a opção de iniciar a transição das verbas
        optTransitaVerbasInicio.Enabled = True
        optTransitaVerbasPgto.Enabled = True

        'Verificando se pode pagar como adiantamento
        If chkinPagarComoAdto.Value = 1 Then

          'Habilitando  a opção de pagar o adiantamento como analitico
          chkinPagaAdtoAnalitico.Enabled = True

        End If

      End If

      ' Lets the form repaint the enabled and disabled states at once.
      VB6Methods.DoEvents6()

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  Public Sub cmdCdTipoFeriasAnterior_Click()

    Try

      ' Acts only when this button is the active control, so the handler does nothing when raised
      ' while focus is elsewhere.
      If Form.ActiveControl6 IsNot cmdCdTipoFeriasAnterior Then Exit Sub

      ' Disabled while loading so a repeated click cannot start a second load; it is re-enabled
      ' before each Exit Sub and at the end.
      cmdCdTipoFeriasAnterior.Enabled = False
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      ' Busca o registro anterior ao atual
      glbSQL = "Select * from InstalacaoFerias where cdTipoFerias < " & Val(mskCdTipoFerias.Text) & " order by cdTipoFerias DESC"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpInstalacaoFerias) Then
        cmdCdTipoFeriasAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      ' EOF here means no lower code exists; the form is left unchanged and the button is
      ' re-enabled.
      If snpInstalacaoFerias.EOF Then
        cmdCdTipoFeriasAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
      End If

      ' An empty or zero code makes Val return 0, so only negative codes match; MoveLast then
      ' picks the lowest of them.
      If Val(mskCdTipoFerias.Text) = 0 Then
        snpInstalacaoFerias.MoveLast(0)
      Else
        snpInstalacaoFerias.MovePrevious()
      End If
      
      ' The set holds only codes below the current one, newest first, and opens on the nearest
      ' lower code. MovePrevious from that first row lands on BOF, and MoveFirst brings it back.
      ' With codes 1, 3 and 5 and current 5, the rows are 3, 1 and the form ends on 3.
      If snpInstalacaoFerias.BOF Then
        snpInstalacaoFerias.MoveFirst()
      End If
      
      mskCdTipoFerias.Text = snpInstalacaoFerias("cdTipoFerias").Value
      txtDsTipoFerias.Text = snpInstalacaoFerias("dsTipoFerias").Value

      ' Save and delete rights are checked again for each record loaded.
      sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
      sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)

      Call Limpa_Campos(Form)

      ' The grids are rebuilt after the main fields so they show the newly selected type.
      MostraDadosInstalacao()
      MontaGridAusencia()
      MontaGridAfastamento()
      MontaGridFaltas()

      ' The key is locked once an existing record is shown; editing continues from the
      ' description.
      mskCdTipoFerias.Enabled = False
      Call supVoltaCampo(txtDsTipoFerias)
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

      cmdCdTipoFeriasAnterior.Enabled = True
    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)
    End Try
  End Sub

  Public Sub Form_Paint()

    Try

      'Verifica se a variavel locPrimeiraVez FOI INCIALIZADA
      If locPrimeiraVez Then

        'Inicializando a variavel como Falso
        locPrimeiraVez = False

        'Limpando o form
        Call supLimpaForm(Form)

      End If

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub

  Public Sub mskcdAfastamento_ButtonClick()

    Try

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
      Call ConsultaTabela("Afastamento", "")
      ' An empty selection means the lookup returned nothing, so focus goes back to the field.
      If glbItemSelect <> "" Then
        mskcdAfastamento.Text = glbItemSelect
      Else
        Call supVoltaCampo(mskcdAfastamento)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      End If

      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    Catch e As Exception
      Call modRotinas.supTrataErro(Err, vbNullString)

    End Try

  End Sub
End Class
