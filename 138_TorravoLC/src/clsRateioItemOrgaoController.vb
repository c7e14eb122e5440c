' Thin front for one clsRateioItemOrgao instance, held in glfRateioItensOrgao, that every member
' except ValidaOrgaoRequisicaoRP works through. Inicializa assigns the process and exercise year
' before calling the model's own Inicializa. ValidaQuantidadeAdjudicada reads that process, so it
' depends on Inicializa having run. Items go in through GravaRateioItensOrgao and come out through
' CarregaItensOrgaos.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsRateioItemOrgaoController

    ''' <summary>
    ''' Created with the controller and shared by every member, so state set by one call, such as
    ''' the process or items, is seen by the next.
    ''' </summary>
    Private glfRateioItensOrgao As clsRateioItemOrgao = New clsRateioItemOrgao

    Public WriteOnly Property OpcaoMenu()
        Set(value)

            glfRateioItensOrgao.OpcaoMenu = value

        End Set
    End Property


    ''' <summary>
    ''' Hands back the model's current item container through the ByRef parameter and returns True
    ''' in every case.
    ''' </summary>
    Public Function CarregaItensOrgaos(ByRef pItens As clsContainer) As Boolean
        pItens = glfRateioItensOrgao.Itens

        Return True
    End Function
    ''' <summary>
    ''' Items are assigned before Grava runs, so the save works on the caller's container.
    ''' </summary>
    Public Function GravaRateioItensOrgao(ByVal pItens As clsContainer) As Boolean
        glfRateioItensOrgao.Itens = pItens
        Return glfRateioItensOrgao.Grava()
    End Function
    Public Function ExcluiRateioItensOrgao() As Boolean
        Return glfRateioItensOrgao.Exclui()
    End Function
    Public Function RetornaSaldoOrgaoLoteItem(pCdOrgaoRed As Integer, pLote As Integer, pItem As Integer, pDtReferencia As Date) As Decimal

        Return glfRateioItensOrgao.RetornaSaldoOrgaoLoteItem(pCdOrgaoRed, pLote, pItem, pDtReferencia)

    End Function
    ''' <summary>
    ''' Returns True only for a price-registration process without table discount whose model
    ''' reports a divergence, and False otherwise. The prompt appears only when pChamaTela is set,
    ''' and the user's answer does not change the result.
    ''' </summary>
    Public Function ValidaQuantidadeAdjudicada(pChamaTela As Boolean, parParametros As String, parRegistro As VBLibrary.DAORecordset) As Boolean

        Dim vlTemDivergencia As Boolean = False

        If (glfRateioItensOrgao.Processo.IsRegistroPreco And glfRateioItensOrgao.Processo.inMaiordescontoTabela = False) Then

            Dim vlbRetorno As Boolean

            vlbRetorno = glfRateioItensOrgao.PossuiDivergenciaQtdAdjudicada()

            Dim vlTela = New frmRateioItemOrgao

            If vlbRetorno And pChamaTela Then

                If supFMsgBox("Foram identificadas divergências entre quantidades adjudicadas e informadas no Rateio de Itens por Órgãos. Deseja acessar a funcionalidade para ajustar estas divergências?", vbYesNo + vbQuestion, 0) = VBRUN.vbMsgBoxResult.vbYes Then

                    ' The script is moved to this phase and started only if the phase is found,
                    ' but the screen opens either way.
                    If glbRoteiro.Posiciona(Function(x) x.dsFase.Equals("Rateio de Itens entre Órgãos")) Then
                        fugInicializaFuncionalidade(glbRoteiro.ItemPosicionado.Menu, glbRoteiro.ItemPosicionado.dsFase)
                    End If

                    vlTela.SomenteDivergentes = True
                    ' Late-bound call that passes the caller's parameters and record, after
                    ' SomenteDivergentes is set to True.
                    CallByName(vlTela, "AmbienteIntegrado", VbMethod, parParametros, parRegistro)
                    vlTela = Nothing

                End If
            End If

            vlTemDivergencia = vlbRetorno

        End If

        Return vlTemDivergencia

    End Function
    Public Sub ImprimeRateioOrgaoItem(pDtReferencia As Date)

        glfRateioItensOrgao.Imprime(pDtReferencia)

    End Sub
    Public Sub Inicializa(pProcesso As clsProcessoLicitatorio, pAnoExercicio As Short)
        glfRateioItensOrgao.Processo = pProcesso
        glfRateioItensOrgao.anoExercicio = pAnoExercicio
        glfRateioItensOrgao.Inicializa()
    End Sub
    Public Function ValidaOrgaoRequisicaoRP() As Boolean
        ' Always returns False without consulting the model.
        Return False
    End Function
    Public Function ValidaMovimentosFuturos(pCdOrgaoRed As Integer, pLote As Integer, pItem As Integer, pDtReferencia As Date, pQtValidar As Decimal) As Boolean

        Return glfRateioItensOrgao.ValidaMovimentosFuturos(pCdOrgaoRed, pLote, pItem, pDtReferencia, pQtValidar, 0)

    End Function
    Public Function ExisteRateio() As Boolean
        Return glfRateioItensOrgao.ExisteRateio()
    End Function
    Public Function ExisteRateioPorItem(pLote As Integer, pItem As Integer) As Boolean
        Return glfRateioItensOrgao.ExisteRateioPorItem(pLote, pItem)
    End Function

End Class
