' Builds the printed tail of a monthly revenue-excess report and handles the form's configuration,
' table and group-lookup buttons. ArrecadadoAno and FinalRelatorio write into the shared line
' buffer locLinha and share the counter locContador and the running totals locvlAcumulado1/2/3 and
' locVlDiferenca. Month rows are filled one at a time; FinalRelatorio then continues the counter
' to December, prints the totals and derives the trend and excess lines. In automatic mode, for
' exercises after 2013, it also passes values on through subCarregarDadosFonteRecurso.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms.SendKeys
Imports SULibrary.modSUWIN32
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

    Public WithEvents frameFonteRecurso As SUControls.SUFrame
    Public WithEvents mskFonteRecursoGrupo As SUControls.SUMask
    Public WithEvents btnGrupoFonteRecurso As SUControls.SUFocusButton
    Public WithEvents btnGrupoCodigoAplicacao As SUControls.SUFocusButton
    Public WithEvents mskCodigoAplicacaoGrupo As SUControls.SUMask
    Public WithEvents lblDsFonteRecurso As SUControls.SULabel
    Public WithEvents lblDsCodigoAplicacao As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents txtAutomatico As SUControls.SUTextBox
    Public WithEvents txtvlExcesso As SUControls.SUMask
    Public WithEvents lblAutomatico As SUControls.SULabel
    Public WithEvents lblValor As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents SpndtMes As VBLibrary.VB6UpDown
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblDsMesExtenso As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents FrameArrecAcumulada As SUControls.SUFrame
    Public WithEvents Label1 As SUControls.SULabel

    ''' <summary>
    ''' Year printed after the "Dezembro/" label of trend line a); it is held as Object and
    ''' converted with CStr when printed.
    ''' </summary>
    Dim locAnoMvto As Object

    ''' <summary>
    ''' Writes one month's difference and running total into locLinha. The second container is read
    ''' in step with locContador: only when its current row's month equals the counter is the
    ''' difference recomputed and the container advanced. Otherwise, or at EOF, the previous
    ''' locVlDiferenca is printed and added again.
    ''' </summary>
    Private Sub ArrecadadoAno()

        If Not locContainerRelatorio2.EOF Then
            If locContainerRelatorio2.FieldByName("dtMesMovimento").AsInteger = locContador Then
                locVlDiferenca = snpRelatorio("ReceitaArrecadada").Value - locContainerRelatorio2.FieldByName("ReceitaArrecadada").AsCurrency
                locContainerRelatorio2.MoveNext()
            End If
        End If
        supMontaLinha(locLinha, Format6(locVlDiferenca, "####,###,###,##0.00", 0, 0), 19, "D", 76)
        ' Example: current revenue 1000 and container revenue 800 give a difference of 200. If the
        ' total was 500 it becomes 700, printed at column 101.
        locvlAcumulado1 += locVlDiferenca
        supMontaLinha(locLinha, Format6(locvlAcumulado1, "####,###,###,##0.00", 0, 0), 19, "D", 101)

    End Sub

    ''' <summary>
    ''' Fills the global report variables before the modal configuration form opens, so those values
    ''' must be set before supAbreFormModal runs.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        DoEvents6()

        Call supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 24
        ' Exercises up to 2013 get two S/N prompts. Later years leave the parameters as the
        ' preceding clearing call left them.
        If glbExercicio <= 2013 Then
            glbdsParametro1.Value = "Utiliza 3 exercícios S/N ?"
            glbcdValidaParametro1.Value = "SN"
            glbdsParametro2.Value = "Automático S/N ?"
            glbcdValidaParametro2.Value = "SN"
        End If

        Dim controlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        ' The configuration form is limited to choosing a single month.
        controlador.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
        Call supAbreFormModal(controlador, "", True)

        ' The tag and the focus return take effect only after the modal form has closed.
        Me.Tag = "#LIMPAR#"
        Call supVoltaCampo(Me.mskdtMesInicial)

    End Sub

    Private Sub cmdTabela_Click()

        DoEvents6()
        ' Shows the form modally (style 1) and then puts focus back on the initial-month field.
        CPGeral.frmArrecadacaoAcumulada.Show(1, Nothing)
        Call supVoltaCampo(Me.mskdtMesInicial)

    End Sub

    ''' <summary>
    ''' Continues from the current locContador through month 12. Each row's projection is the
    ''' revenue total times that month's average percentage divided by 100; for example, 10000 at
    ''' 8.5 gives 850.
    ''' </summary>
    Private Sub FinalRelatorio()

        'Para promover a Receita Arrecadada Mês Anterior ao mês indicado
        For locContador = locContador To 12
            supMontaLinha(locLinha, funMesExtenso(locContador), 9, "E", 38)
            locVlCalculo = (System.Convert.ToDouble(locvlAcumulado1) * locPercenMedio(locContador)) / 100
            supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00", 0, 0), 21, "D", 49)
            ' Both sides are formatted as two digits, so "3" and "03" match. Only the row for the
            ' entered month puts the negated projection in column 95 and adds it to
            ' locvlAcumulado3.
            If Format6(locContador, "00", 0, 0) = Format6(mskdtMesInicial.Text, "00", 0, 0) Then
                locVlDiferenca = -locVlCalculo
                supMontaLinha(locLinha, Format6(locVlDiferenca, "######,###,###,##0.00", 0, 0), 21, "D", 95)
                locvlAcumulado3 += locVlDiferenca
            Else
                'SE "Mês inicial" informado for inferior a janeiro, não existe valor de
                'diferença a ser impresso para o mês de referência.
                supMontaLinha(locLinha, "0,00", 21, "D", 95)
            End If

            '************************************************************************
            'Provisoriamente----------------------------------------------------------
            'Foi colocado zero, pois as informações serão pegas da MSG 95 como solicitado.
            supMontaLinha(locLinha, "0,00", 21, "D", 72)

            supImprimeLinha(locLinha, "")

        Next locContador

        supImprimeLinha("", "")

        ' These totals must print before locvlAcumulado1 is overwritten below with the real-excess
        ' value.
        supMontaLinha(locLinha, "Total", 9, "E", 38)
        supMontaLinha(locLinha, Format6(locvlAcumulado1, "######,###,###,##0.00", 0, 0), 21, "D", 49)
        supMontaLinha(locLinha, Format6(locvlAcumulado2, "######,###,###,##0.00", 0, 0), 21, "D", 72)
        supMontaLinha(locLinha, Format6(locvlAcumulado3, "######,###,###,##0.00", 0, 0), 21, "D", 95)
        supImprimeLinha(locLinha, "")

        supImprimeLinha("", "") 'Espaço
        supImprimeLinha("", "") 'Espaço

        ' A negative third total zeroes all three results. Otherwise it is annualized by the
        ' entered month: 3000 at month 3 gives 12000, less an excess already used of 2000 gives
        ' 10000 for line c. Real excess is 3000 - 2000 = 1000.
        If locvlAcumulado3 < 0 Then
            locVlCalculo = 0
            locVlDiferenca = 0
            locvlAcumulado1 = 0
        Else
            locVlCalculo = (locvlAcumulado3 * 12) / CDbl(mskdtMesInicial.Text)
            locVlDiferenca = locVlCalculo - CDec(txtvlExcesso.Text)
            locvlAcumulado1 = locvlAcumulado3 - CDec(txtvlExcesso.Text)
        End If

        supMontaLinha(locLinha, "a) Tendência do Excesso de Arrecadação até Dezembro/", 51, "E", 23)
        supMontaLinha(locLinha, CStr(locAnoMvto), 4, "D", 75)
        supMontaLinha(locLinha, Format6(locVlCalculo, "######,###,###,##0.00", 0, 0), 21, "D", 80)
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "b) Menos o Excesso já Utilizado ........................", 53, "E", 23)
        supMontaLinha(locLinha, Format6(txtvlExcesso.Text, "######,###,###,##0.00", 0, 0), 21, "D", 80)
        supImprimeLinha(locLinha, "")

        ' Automatic loading runs only after 2013 with "S" selected and a nonzero used excess.
        If glbExercicio > 2013 And Me.txtAutomatico.Text = "S" And Val(txtvlExcesso.Text) <> 0 Then
            subCarregarDadosFonteRecurso(EnumTipoFonteRecurso.EnumMenosExcessoJaUtilizado, 0)
        End If
        supMontaLinha(locLinha, "c = (a - b) Excesso a Utilizar ..................................", 53, "E", 23)
        supMontaLinha(locLinha, Format6(locVlDiferenca, "######,###,###,##0.00", 0, 0), 21, "D", 80)
        supImprimeLinha(locLinha, "")

        supImprimeLinha("", "")
        supMontaLinha(locLinha, "Excesso Real a Utilizar .............................", 53, "E", 23)
        supMontaLinha(locLinha, Format6(locvlAcumulado1, "######,###,###,##0.00", 0, 0), 21, "D", 80)
        supImprimeLinha(locLinha, "")

        ' Here locvlAcumulado3 is never negative, because a negative value zeroed locvlAcumulado1
        ' and skipped this block. The value passed is locvlAcumulado3, not the real excess, and it
        ' is negated when the real excess is negative.
        If glbExercicio > 2013 And Me.txtAutomatico.Text = "S" And locvlAcumulado1 <> 0 Then
            If locvlAcumulado1 > 0 Then
                subCarregarDadosFonteRecurso(EnumTipoFonteRecurso.ExcessoReal_A_Utilizar, locvlAcumulado3)
            Else
                subCarregarDadosFonteRecurso(EnumTipoFonteRecurso.ExcessoReal_A_Utilizar, locvlAcumulado3 * -1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Describes a lookup on the code-application group table, filtered by the year of
    ''' glbDtMovimento, and opens the generic query dialog.
    ''' </summary>
    Private Sub btnGrupoCodigoAplicacao_Click() Handles btnGrupoCodigoAplicacao.Click

        Try

            glbNomeDatabase = ""
            glbConnect = glbDataBasePAODBC.Connect
            glbTituloConsulta = "Grupo de Código de Aplicação"
            glbNomeTabela = "PPAGrupoCodigoAplicacao"
            glbCampo = "@cdGrupoCodigoAplicacao dsGrupoCodigoAplicacao dtAnoExercicioGrupo"
            glbRetorno = "cdGrupoCodigoAplicacao dsGrupoCodigoAplicacao dtAnoExercicioGrupo "

            glbSQL = "SELECT DISTINCT cdGrupoCodigoAplicacao, dsGrupoCodigoAplicacao, dtAnoExercicioGrupo FROM PPAGrupoCodigoAplicacao"
            glbSQL = glbSQL & " WHERE dtAnoExercicioGrupo = " & DateAndTime.Year(glbDtMovimento)
            glbSQL = glbSQL & " ORDER BY cdGrupoCodigoAplicacao"

            glbNomeColunas = "[Código] [Descrição] [Exercício]"
            glbTamanhoColunas = "7 40 10"

            Call sugConsultaTabela(glbSQL)

            ' supRetiraRetorno is called twice. The first result goes to the code mask and the
            ' second to the description label, following the field order of glbRetorno.
            If glbItemSelect <> "" Then

                Me.mskCodigoAplicacaoGrupo.Text = supRetiraRetorno()

                '"Altera descrição"...
                Me.lblDsCodigoAplicacao.Caption = supRetiraRetorno()
                ' Clearing the selection keeps a later lookup from reading this one's value.
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6

                ' A successful pick moves focus onward with TAB. A cancelled one returns focus to
                ' the code mask.
                Call modRotinas.SendKeys("{TAB}", False)
            Else

                Call supVoltaCampo(Me.mskCodigoAplicacaoGrupo)

            End If

        Catch ex As Exception

            ' The line number is appended only when Erl reports one above zero.
            Call supSMsgBox("O seguinte erro aconteceu na Sub: btnGrupoCodigoAplicacao_Click" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err(), True) & If(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbCritical)

        End Try

    End Sub
End Class
