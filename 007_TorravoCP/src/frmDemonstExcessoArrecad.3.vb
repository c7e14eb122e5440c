' Partial form code for a lookup button, the form's load and first-paint setup, and the printing
' of a text report's closing comments. The lookup button fills shared globals, opens a generic
' table lookup, then reads the chosen code and description back into the form. Load defers
' clearing the form until the first paint through a Tag marker. The comment routine prints up to
' three configured comment lines, all starting at one column computed from the longest comment.
Option Strict Off
Option Explicit On

Imports CP.ExportadorStimulsoft
Imports JALVIVIK.Xbrl.App
Imports JALVIVIK.Xbrl.Enumeracoes
Imports JALVIVIK.Xbrl.Importador
Imports JALVIVIK.Xbrl.Parametros.Dominio
Imports JALVIVIK.Xbrl.ViewModels.Relatorios
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.Core.Enumeracao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.Utils
Imports JALVIVIK.Xbrl.Utils.Exportacao.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Relatorios.Dto.Request
Imports SULibrary
Imports SUControls
Imports Stimulsoft.Report
Imports VBLibrary

Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

    Private Sub btnGrupoFonteRecurso_Click() Handles btnGrupoFonteRecurso.Click
        Try
            glbNomeDatabase = ""
            glbConnect = glbDataBasePAODBC.Connect
            glbTituloConsulta = "Grupo de Fonte de Recursos"  'Descreve o cabeçalho da consulta
            glbNomeTabela = "PPAGrupoFonteRecurso"   'Tabela principal da consulta
            glbCampo = "@cdGrupoFonteRecurso" & " dsGrupoFonteRecurso" & " dtVigencia" & " idSituacao" 'para colocar os campos de filtragem
            ' The two returned fields come back in this order, which matches the two successive
            ' supRetiraRetorno reads below (code, then description).
            glbRetorno = "cdGrupoFonteRecurso" & " dsGrupoFonteRecurso" 'para retornar mais de um valor: pôr variável = supRetiraRetorno() na ordem
            'de retorno
            glbSQL = "SELECT DISTINCT cdGrupoFonteRecurso, dsGrupoFonteRecurso, dtVigencia, iif(idSituacao = 0,'Ativado','Desativado') as idSituacao FROM PPAGrupoFonteRecurso"

            glbSQL = glbSQL + " ORDER BY cdGrupoFonteRecurso"
            glbNomeColunas = "[Código] [Descrição] [Vigência] [Situação]"
            glbTamanhoColunas = "7 40 10 12" 'em linguagem Access
            ' The lookup reads the globals set above and leaves any selection in glbItemSelect,
            ' which is tested next.
            sugConsultaTabela(glbSQL)
            If glbItemSelect <> "" Then  'houve uma escolha de consulta
                mskFonteRecursoGrupo.Text = supRetiraRetorno() 'colocado em ordem
                lblDsFonteRecurso.Caption = supRetiraRetorno() 'colocar no text do controle
                ' Resetting the selection keeps a later lookup from seeing a stale choice.
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}")
            Else
                ' With no choice made, focus goes back to the code field instead of moving on.
                supVoltaCampo(mskFonteRecursoGrupo)  'deve ser um controle create digitável ou clicável
            End If
        Catch ex As Exception
            ' The line number is appended only when Erl is positive.
            supSMsgBox("O seguinte erro aconteceu na Sub: " & "btnGrupoFonteRecurso_Click" & vbNewLine & vbNewLine & vbNewLine & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), 16)
        End Try
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        ' Keeps only the four-digit year of the global movement date.
        locAnoMvto = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "yyyy")
        supTornaLabelTransparente(Me)
        subConfigurarDadosInicial()
        ' The marker makes Form_Paint clear the form once, after loading has finished.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        If Me.Tag = "#LIMPAR#" Then
            ' Clearing the Tag first stops later repaints from wiping the user's input.
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    Private Sub ImprimeComentarioFinal()
        Dim locCont As Short
        Dim locPosicao As Short
        Dim locLarguraMaxima As Short
        Dim locMaxLinha As Short
        ' When all three comments are blank, nothing is printed, not even the spacing lines.
        If ((Trim(ConfiguracaoRelatorio.Comentario1) = "") And (Trim(ConfiguracaoRelatorio.Comentario2) = "") And (Trim(ConfiguracaoRelatorio.Comentario3) = "")) Then Exit Sub
        locMaxLinha = ConfiguracaoRelatorio.NumeroLinhasSalto
        ' Prints NumeroLinhasSalto blank lines; zero or less prints none.
        For locCont = 1 To locMaxLinha
            supImprimeLinha(" ")
        Next
        ' Define o maximo de caracteres para o comentario final
        ' 20 caracteres equivale a largura de cada coluna da assinatura
        locLarguraMaxima = Len(RTrim(ConfiguracaoRelatorio.Comentario1))
        locLarguraMaxima = IIf(locLarguraMaxima > Len(RTrim(ConfiguracaoRelatorio.Comentario2)), locLarguraMaxima, Len(RTrim(ConfiguracaoRelatorio.Comentario2)))
        locLarguraMaxima = IIf(locLarguraMaxima > Len(RTrim(ConfiguracaoRelatorio.Comentario3)), locLarguraMaxima, Len(RTrim(ConfiguracaoRelatorio.Comentario3)))
        ' Starts further left the longer the widest comment is, in steps of 10 per 20 characters.
        ' With a 45-character comment, Int(2.25) = 2, so 1 + (6 - 2) * 10 = 41. Anything under 20
        ' characters starts at column 61.
        locPosicao = 1 + ((6 - Int(locLarguraMaxima / 20)) * 10)  '20 caracteres por coluna de assinatura
        ' Sends a form feed before the block when the remaining lines on the page are fewer than
        ' the comment lines still to print. A lone first comment gets no check.
        If (Trim(ConfiguracaoRelatorio.Comentario2) <> "") And (Trim(ConfiguracaoRelatorio.Comentario3) <> "") Then
            If glbLinhasRestantes < 3 Then
                supImprimeLinha(Chr(12))
            End If
        ElseIf (Trim(ConfiguracaoRelatorio.Comentario2) <> "") Then
            If glbLinhasRestantes < 2 Then
                supImprimeLinha(Chr(12))
            End If
        End If
        If (Trim(ConfiguracaoRelatorio.Comentario1) <> "") Then
            ' Each comment is laid into a fresh 132-space line.
            locLinha = VB6Methods.String6(132, " ")
            ' Adding RTrim length minus Trim length keeps the comment's leading spaces as an
            ' offset. For "  Obs" that is 5 - 3 = 2 extra columns.
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha)
        End If
        If (Trim(ConfiguracaoRelatorio.Comentario2) <> "") Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha)
        End If
        If (Trim(ConfiguracaoRelatorio.Comentario3) <> "") Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha)
        End If
    End Sub

End Class
