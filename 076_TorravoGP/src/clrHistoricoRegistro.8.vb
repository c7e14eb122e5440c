' Sets up the two read-only history grids of this controller and tears down the employee selection
' when the form unloads. Each grid initializer follows the same order: it creates a fresh
' clsGridData wrapper, stores it in a class field, binds it to its grid control, switches off
' inserting, deleting and editing, adds and configures its columns by name, and calls MontaGrid
' last. The time-of-service grid is bound to trgTempoServico and the functional-indicator grid to
' grdIndicadorFuncional. The two wrappers are held in separate fields, so the grids never share
' column definitions.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.DAO
Imports GP.Comum

Imports SUControls
Imports SULibrary

Partial Public Class clrHistoricoRegistro
    Inherits SUControlador

#Region "Propriedades"

#End Region

#Region "Metodos do Quadro Historico de Tempo de Servico"
    ''' <summary>
    ''' Builds the time-of-service history grid: movement type, period dates, registration, contract
    ''' and employment link.
    ''' </summary>
    Private Sub InicializaGridHistoricoTempoServico()
        Dim objGrid As clsGridData
        Dim objColuna As clsGridColumn

        ' A new wrapper replaces the field on every call, so running this again starts from an
        ' empty column set rather than adding duplicates.
        glfGridHistoricoTempoDeServico = New clsGridData
        objGrid = glfGridHistoricoTempoDeServico

        objGrid.Grid = trgTempoServico
        objGrid.PermiteInserirRegistros = False
        objGrid.PermiteExcluirRegistros = False
        objGrid.ExcluirLinhaVaziaAoSair = False
        objGrid.Editavel = False


        ' Outside the desktop environment these settings are skipped. With Option Strict Off, the
        ' CObj cast makes ExitMode and ExtendLastColumn late-bound, so they are resolved on the
        ' actual control at run time.
        If supAmbienteDesktop() Then
            CObj(trgTempoServico).ExitMode = SUGridSelectionExitMode.Freeze
            CObj(trgTempoServico).ExtendLastColumn = True
        End If

        ' The control itself is also made read-only, in addition to the wrapper's Editavel flag
        ' set above.
        trgTempoServico.Editable = False

        ' Every column is added and then fetched again with ColunaPorNome using the same literal
        ' name, so the two strings must stay identical when renaming.
        objGrid.AdicionaColuna("CD_TIPO_MOVIMENTO", enuGridColumnType.lgGrdCombo, "Tipo de Movimento")
        objColuna = objGrid.ColunaPorNome("CD_TIPO_MOVIMENTO")
        With objColuna
            .Editavel = False
            .Obrigatorio = True
            .Largura = 35
            .Tamanho = 35
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalEsquerda
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalEsquerda
            ' The first argument is the stored code and the second the text shown for it. Codes
            ' "1" to "3" are the only options this column offers.
            .AdicionaItemCombo("1", "Reversão de Licença Prêmio")
            .AdicionaItemCombo("2", "Redução por transf. para Empresa/Órgão")
            .AdicionaItemCombo("3", "Adicional de transf. de Empresa/Órgão")
        End With
        objGrid.AdicionaColuna("DT_DE", enuGridColumnType.lgGrdData, "De")
        objColuna = objGrid.ColunaPorNome("DT_DE")
        With objColuna
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 10
            .Largura = 10
        End With

        objGrid.AdicionaColuna("DT_ATE", enuGridColumnType.lgGrdData, "Até")
        objColuna = objGrid.ColunaPorNome("DT_ATE")
        With objColuna
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 10
            .Largura = 10
        End With

        objGrid.AdicionaColuna("CD_MATRICULA", enuGridColumnType.lgGrdInteiro, "Matrícula")
        objColuna = objGrid.ColunaPorNome("CD_MATRICULA")
        With objColuna
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 10
            .Largura = 10
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalDireita
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalDireita
            ' The mask formats the value as six positions, a hyphen, then one final position.
            .Mascara = "######-#"
        End With

        objGrid.AdicionaColuna("SQ_CONTRATO", enuGridColumnType.lgGrdInteiro, "Contrato")
        objColuna = objGrid.ColunaPorNome("SQ_CONTRATO")
        With objColuna
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            ' Here Largura (2) and Tamanho (8) differ, unlike the date and registration columns,
            ' where both are 10.
            .Largura = 2
            .Tamanho = 8
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalDireita
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalDireita
        End With

        objGrid.AdicionaColuna("CD_VINCULO_EMPREGATICIO", enuGridColumnType.lgGrdInteiro, "Vínculo")
        objColuna = objGrid.ColunaPorNome("CD_VINCULO_EMPREGATICIO")
        With objColuna
            ' Both employment-link columns are flagged editable, required and with a lookup
            ' button, even though the grid and the control were made non-editable above.
            .Editavel = True
            .Obrigatorio = True
            .Largura = 4
            .Tamanho = 8
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalDireita
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalDireita
            .ExibirBotaoConsulta = True
        End With

        objGrid.AdicionaColuna("DS_VINCULO_EMPREGATICIO", enuGridColumnType.lgGrdInteiro, "Descrição")
        objColuna = objGrid.ColunaPorNome("DS_VINCULO_EMPREGATICIO")
        With objColuna
            .Editavel = True
            .Obrigatorio = True
            .Largura = 30
            .Tamanho = 30
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalEsquerda
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalEsquerda
            .ExibirBotaoConsulta = True
        End With

        ' Called only after every column is configured, so the grid is built from the complete
        ' column list.
        objGrid.MontaGrid()
    End Sub

#End Region

#Region "Método do Quadro Histórico de Indicador Funcional"

    ''' <summary>
    ''' Builds the functional-indicator history grid with four columns: indicator, sequence, start
    ''' date and end date.
    ''' </summary>
    Private Sub InicializaGridHistoricoIndicadorFuncional()
        Dim objGrid As clsGridData
        Dim objColuna As clsGridColumn

        glfGridHistoricoIndicadorFuncional = New clsGridData
        objGrid = glfGridHistoricoIndicadorFuncional

        objGrid.Grid = grdIndicadorFuncional
        objGrid.PermiteInserirRegistros = False
        objGrid.PermiteExcluirRegistros = False
        objGrid.ExcluirLinhaVaziaAoSair = False
        objGrid.Editavel = False

        If supAmbienteDesktop() Then
            CObj(grdIndicadorFuncional).ExitMode = SUGridSelectionExitMode.Freeze
            ' Unlike the time-of-service grid, the last column is not stretched to fill the
            ' remaining width.
            CObj(grdIndicadorFuncional).ExtendLastColumn = False
        End If

        grdIndicadorFuncional.Editable = False
        objGrid.AdicionaColuna("dsIndicador", enuGridColumnType.lgGrdTexto, "Indicador")
        objColuna = objGrid.ColunaPorNome("dsIndicador")

        With objColuna
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 60
            .Largura = 60
            .Visivel = True
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalEsquerda
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalEsquerda
        End With

        objGrid.AdicionaColuna("dsSequencia", enuGridColumnType.lgGrdTexto, "Sequência")
        objColuna = objGrid.ColunaPorNome("dsSequencia")

        With objColuna
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 60
            .Largura = 60
            .Visivel = True
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalEsquerda
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalEsquerda
        End With

        objGrid.AdicionaColuna("dtInicio", enuGridColumnType.lgGrdData, "Data Inicial")
        objColuna = objGrid.ColunaPorNome("dtInicio")

        With objColuna
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 15
            .Largura = 15
            .Visivel = True
            ' Date values are centred while their titles stay left-aligned. The end-date column
            ' below repeats this setting.
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalCentro
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalEsquerda
        End With

        objGrid.AdicionaColuna("dtFim", enuGridColumnType.lgGrdData, "Data Final")
        objColuna = objGrid.ColunaPorNome("dtFim")

        With objColuna
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 15
            .Largura = 15
            .Visivel = True
            .AlinhamentoConteudo = SUGridAlignment.supHorizontalCentro
            .AlinhamentoTitulo = SUGridAlignment.supHorizontalEsquerda
        End With

        objGrid.MontaGrid()
    End Sub

#End Region

    ''' <summary>
    ''' Cancel is never assigned here. The only work is calling Finalize on SelecaoFuncionario.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        SelecaoFuncionario.Finalize()
    End Sub

End Class
