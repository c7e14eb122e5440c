' Handles events on the resumed PPA program form: the level spin buttons, the selection grid's
' Enter and LostFocus. The level in msknrNivel runs from 1 to 7. When the selection grid loses
' focus, the filter is regenerated and read. That decides whether chkImprimirOrigemRecursos stays
' available and which level to show. The resulting locNivelMaisAnalitico is shared with
' spnnrNivel_DownClick as its lower bound, and locSelecionouNatureza and locPossuiNaturezaFiltro
' steer which level branch runs.
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.Core
Imports PL.Validacoes
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmProgResumidoPPA
    Inherits SUForm

#Region "Variáveis Locais ***************************************************"
    ''' <summary>
    ''' Holds an index, a description and a combo number for one expense grouping entry.
    ''' </summary>
    Friend Structure typAgrupamentoDespesaPPA
        Dim cdIndice As Short
        Dim dsDescricao As String
        Dim nrCombo As Short
    End Structure

#End Region

#Region "Procedimentos do spnnrNivel_DownClick em frmProgReAcFi"
    Private Sub spnnrNivel_DownClick() Handles spnnrNivel.DownClick

        ' At 7 the step down to 6 is taken without comparing against locNivelMaisAnalitico.
        If Val(msknrNivel.Text) = 7 Then
            msknrNivel.Text = Val(msknrNivel.Text) - 1
            supVoltaCampo(msknrNivel)
        Else
            'Se já estiver selecionada a natureza de despesa e o nível não for até o AC
            If ((Val(msknrNivel.Text) > 1) And (Val(msknrNivel.Text) > locNivelMaisAnalitico)) Then

                ' The floor is the larger of 1 and locNivelMaisAnalitico; with
                ' locNivelMaisAnalitico = 3, a level of 4 becomes 3, but 3 stays 3.
                msknrNivel.Text = Val(msknrNivel.Text) - 1
                supVoltaCampo(msknrNivel)
            End If
        End If
    End Sub
#End Region

#Region "Procedimentos do spnnrNivel_UpClick em frmProgReAcFi"
    Private Sub spnnrNivel_UpClick() Handles spnnrNivel.UpClick
        ' 7 is the ceiling, so pressing up there just rewrites 7 and returns focus to the field.
        If Val(msknrNivel.Text) = 7 Then
            msknrNivel.Text = 7
            supVoltaCampo(msknrNivel)
        Else

            ' An empty field reads as 0 through Val, so the first up click gives 1.
            If Val(msknrNivel.Text) < 7 Then
                msknrNivel.Text = Val(msknrNivel.Text) + 1
                supVoltaCampo(msknrNivel)
            End If

        End If
    End Sub

#End Region

#Region "Procedimentos do trgSelecao_Enter em frmProgReAcFi"
    Private Sub trgSelecao_Enter() Handles trgSelecao.Enter
        SSTab1.Tab = 1
    End Sub
#End Region

#Region "Procedimentos do trgSelecao_LostFocus em frmProgReAcFi"
    Private Sub trgSelecao_LostFocus() Handles trgSelecao.LostFocus
        Dim locTemp As String = ""
        Dim locTesteContem As Boolean
        Dim locContador As Short

        'Fazendo com que monte a varivavel globla
        objFiltro.funGeraWhere(locTemp, enuCamposDoFiltro.NaturezaDespesa, False, "", enuFormulario.frmAc)
        ' The funGeraWhere call above fills CamposUtilizadosNoFiltro, which is read below; if it
        ' stays Nothing, nothing on the form changes.
        locTesteContem = False
        If (objFiltro.CamposUtilizadosNoFiltro Is Nothing = False) Then
            ' The collection is indexed from 1, and the scan stops at the first source-of-resource
            ' or element field.
            For locContador = 1 To objFiltro.CamposUtilizadosNoFiltro.Count
                objFiltroRegistro = objFiltro.CamposUtilizadosNoFiltro.Item(locContador)

                'Identificando se o filtro pço possui Fonte ou Elemento
                If objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.FontesDeRecurso Or objFiltroRegistro.Campo.idCampo = enuCamposDoFiltro.Elemento Then
                    locTesteContem = True
                    Exit For
                End If
            Next locContador

            'Eliminando a possibilidade do elemento de despesa pois só ira ate o primeiro
            If locTesteContem = True Then
                ' Such a filter forces the origin option off and sets locPossuiNaturezaFiltro,
                ' which the branches below test.
                chkImprimirOrigemRecursos.Value = 0
                chkImprimirOrigemRecursos.Enabled = False
                locPossuiNaturezaFiltro = True
            Else
                chkImprimirOrigemRecursos.Enabled = True
                locPossuiNaturezaFiltro = False
            End If

            'Se não tiver natureza de despesa já eliminamos a possibilidade do combo de natureza
            If (chkImprimirOrigemRecursos.Enabled = True And locPossuiNaturezaFiltro = False And locSelecionouNatureza = True) Or (locSelecionouNatureza = True And locPossuiNaturezaFiltro = False) Then
                ' Both sides of the Or reduce to a selected nature with no such filter, so the
                ' most detailed level, 7, is shown.
                msknrNivel.Text = 7
            ElseIf (chkImprimirOrigemRecursos.Enabled = True And locPossuiNaturezaFiltro = True) Or (locSelecionouNatureza = True And locPossuiNaturezaFiltro = True) Then
                'Mesmo o sistema tendo a possibilidade do elemento de despesa se não estiver definido no filtro não exibimos a coluna AC
                locTemp = ""
                ' Generated again so CamposUtilizadosNoFiltro is current before each entry's
                ' Conteudo is read.
                objFiltro.funGeraWhere(locTemp, enuCamposDoFiltro.NaturezaDespesa, False, "", enuFormulario.frmAc)
                For locContador = 1 To objFiltro.CamposUtilizadosNoFiltro.Count
                    objFiltroRegistro = objFiltro.CamposUtilizadosNoFiltro.Item(locContador)
                    ' The level is where the first zero digit group in Conteudo sits: char 2, then
                    ' pairs at 3, 5, 7, 9, 11 and 13. For "31900000000000" the pair at 5-6 is
                    ' "00", giving level 3. The value only rises, so the largest level across all
                    ' entries wins, and an entry with no zero group leaves it unchanged.
                    If Val(Mid(objFiltroRegistro.Conteudo, 2, 1)) = 0 Then
                        If locNivelMaisAnalitico < 1 Then
                            locNivelMaisAnalitico = 1
                        End If

                    ElseIf (Val(Mid(objFiltroRegistro.Conteudo, 3, 2)) = 0) Then
                        If locNivelMaisAnalitico < 2 Then
                            locNivelMaisAnalitico = 2
                        End If

                    ElseIf (Val(Mid(objFiltroRegistro.Conteudo, 5, 2)) = 0) Then
                        If locNivelMaisAnalitico < 3 Then
                            locNivelMaisAnalitico = 3
                        End If

                    ElseIf (Val(Mid(objFiltroRegistro.Conteudo, 7, 2)) = 0) Then
                        If locNivelMaisAnalitico < 4 Then
                            locNivelMaisAnalitico = 4
                        End If

                    ElseIf (Val(Mid(objFiltroRegistro.Conteudo, 9, 2)) = 0) Then
                        If locNivelMaisAnalitico < 5 Then
                            locNivelMaisAnalitico = 5
                        End If

                    ElseIf (Val(Mid(objFiltroRegistro.Conteudo, 11, 2)) = 0) Then
                        If locNivelMaisAnalitico < 6 Then
                            locNivelMaisAnalitico = 6
                        End If
                    ElseIf (Val(Mid(objFiltroRegistro.Conteudo, 13, 2)) = 0) Then
                        If locNivelMaisAnalitico < 7 Then
                            locNivelMaisAnalitico = 7
                        End If
                    End If


                Next locContador

                ' This value also becomes the lowest level spnnrNivel_DownClick will step down to.
                msknrNivel.Text = locNivelMaisAnalitico
            Else
                'Caso não colheu naturezsa removemos a coluna AC 
                If chkImprimirOrigemRecursos.Enabled = False Then
                    ' Reached when no nature was selected; the level is cleared only when the
                    ' filter disabled the origin option.
                    msknrNivel.Clear()
                End If

            End If
        End If
    End Sub
#End Region
End Class
