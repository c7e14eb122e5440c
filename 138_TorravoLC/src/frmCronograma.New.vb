Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Partial Class frmCronograma

    ''' <summary>
    ''' Opens the disbursement schedule of a process (type 99: a requisition) for the movement date's
    ''' year and month, as a modal child of the caller: with pGravaBanco the schedule is written on
    ''' Grava, else it is only left in glbCronogramaMes; pReserva lists the expenses selected for the
    ''' reservation (tabDigItemDespesa, their complementary values) and closes after Grava;
    ''' pInicializaDadosCronograma loads the expenses and months on opening; pPedidoEmpComplementar
    ''' skips the check of a reservation already made for the year. The caller's menu item is the
    ''' button bar's.
    ''' </summary>
    Public Sub ChamaFormulario(ByVal pCdTipoProcesso As Short, ByVal pCdTipoModalidade As Short, ByVal pNrProcesso As Integer, ByVal pDtAnoProcesso As Short,
                               ByVal pDtMovimento As Date, ByVal pGravaBanco As Boolean, ByVal pFormPai As Object, ByVal pMenu As Object,
                               ByVal pReserva As Boolean, ByVal pInicializaDadosCronograma As Boolean, ByVal pPedidoEmpComplementar As Boolean)
        glfCdTipoProcessoRequisicao = pCdTipoProcesso
        glfCdTipoModalidade = pCdTipoModalidade
        glfNrProcessoRequisicao = pNrProcesso
        glfDtAnoProcessoRequisicao = pDtAnoProcesso
        glfAnoMovimento = CShort(Year(pDtMovimento))
        glfDtAnoMovimento = glfAnoMovimento
        glfMesExpedicao = CShort(Month(pDtMovimento))
        glfGravaBanco = pGravaBanco
        glfReserva = pReserva
        glfInicializaDadosCronograma = pInicializaDadosCronograma
        glfPedidoEmpComplementar = pPedidoEmpComplementar

        If pCdTipoProcesso <> 99 Then
            glfProcesso = New clsProcessoLicitatorio
            glfProcesso.InicializaContainer(pDtAnoProcesso, pNrProcesso, pCdTipoProcesso)
        End If

        sbbButtonBar.Menu = pMenu
        Call New clsFormModalMdi().ExibeFormulario2(pFormPai, Me, Nothing, Nothing, "ExibeCronograma")
    End Sub

    ''' <summary>Shows the form, lets its first paint clear it, then loads the process's expenses and months (as Limpa reloads them).</summary>
    Public Sub ExibeCronograma()
        Show(0)
        Refresh()
        sbbButtonBar_Limpa()
    End Sub

End Class
