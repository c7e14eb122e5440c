' Produces a revenue and expense report through one private generator, subGeraAnexo12, in three
' forms: containers that callers read back, an ADODB recordset, or a PDF copied to a chosen
' folder. The generator resolves the managing unit's group list and may warn about units that have
' not closed the year when the period ends in month 12. It then builds the totals and the XML
' container and calls ImprimeRelatoriosAnexo12 with the period's first and last dates.
' InitDatabase loads the globals all of this reads, results pass between calls through the class
' fields, and Dispose releases the XML container.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports ADODB

<System.Runtime.InteropServices.ProgId("CPRel.clsLei4320Anexo12")> _
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)> _
<VBLibrary.VB6ObjectAttribute("CPRel.clsLei4320Anexo12")> _
Public Class clsLei4320Anexo12
    Implements IDisposable

    ''' <summary>
    ''' Result of the recordset path; in this class it is assigned only by the ES branch of
    ''' subGeraAnexo12 and cleared by DestroyContainer.
    ''' </summary>
    Private glfContainer As clsContainer
    ''' <summary>
    ''' This field and the four below are filled only by CarregaContainers and stay Nothing until it
    ''' has run.
    ''' </summary>
    Private glfContainerReceitas As clsContainer
    Private glfContainerSaldoExercicioAnterior As clsContainer
    Private glfContainerDespesas As clsContainer
    Private glfContainerRestosNaoProcessados As clsContainer
    Private glfContainerRestosProcessadosNPLiquidados As clsContainer

    ''' <summary>
    ''' Helper whose InitDatabaseGlobal call loads the global settings from the INI path.
    ''' </summary>
    Private objIAGlobals As New clsIAGlobals
    ''' <summary>
    ''' Passed to ImprimeRelatoriosAnexo12; its dsGrupoUnidadeGestora is set from glbdsUGCriacao
    ''' only when the caller passes unit code 0.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Private Sub DestroyContainer()
        glfContainer = Nothing
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Object, and it always returns Nothing; its
    ''' effect is the global initialisation.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        'Inicializa todas as variaveis globais
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Nenhum, True)

        Return Nothing
    End Function

    Public Sub CarregaContainers(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parCdUG As Integer)

        ' Runs the container mode with the separate-quadro and return-level flags set to True and
        ' level 5, which the other two entry points leave at their defaults.
        subGeraAnexo12(parMesInicial, parMesFinal, parCdUG, enuAnexosTipoGeracao.eGeracaoContainer, "", 2, True, True, True, 5)

        ' The five getters are read after generation because they take what subGeraAnexo12 has
        ' just built; calling them first would return stale or empty data.
        glfContainerReceitas = getReceitasAnexo12()
        glfContainerSaldoExercicioAnterior = getSaldoExercicioAnteriorAnexo12()
        glfContainerDespesas = getDespesasAnexo12()
        glfContainerRestosNaoProcessados = getRestosNaoProcessadosAnexo12()
        glfContainerRestosProcessadosNPLiquidados = getRestosProcessadosNPLiquidadosAnexo12()

    End Sub

    Public Function RetornaContainerReceitas() As clsContainer
        Return glfContainerReceitas
    End Function

    Public Function RetornaContainerSaldoExercicioAnterior() As clsContainer
        Return glfContainerSaldoExercicioAnterior
    End Function

    Public Function RetornaContainerDespesas() As clsContainer
        Return glfContainerDespesas
    End Function

    Public Function RetornaContainerRestosNaoProcessados() As clsContainer
        Return glfContainerRestosNaoProcessados
    End Function

    Public Function RetornaContainerRestosProcessadosNPLiquidados() As clsContainer
        Return glfContainerRestosProcessadosNPLiquidados
    End Function

    Public Function RecordSetAnexo12(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parCdUG As Integer, Optional ByVal parFormaApresentarIntraorcamentarias As Short = 2) As ADODB.Recordset

        Dim rsRecordset As ADODB.Recordset

        'Instancia objeto de coneversão de container para recordset
        Dim objContainerToADORecordSet As New clsContainerToADORecordSet

        ' The trailing empty argument keeps the remaining optional parameters at their defaults:
        ' quadros not separated and level 3.
        subGeraAnexo12(parMesInicial, parMesFinal, parCdUG, enuAnexosTipoGeracao.eGeracaoXML, "", parFormaApresentarIntraorcamentarias,)

        ' Converts whatever subGeraAnexo12 left in glfContainer; the container is dropped right
        ' afterwards, so each call starts clean.
        rsRecordset = objContainerToADORecordSet.Convert(glfContainer, False)

        DestroyContainer()

        RecordSetAnexo12 = rsRecordset

    End Function

    Public Sub subGerarPDFAnexo12(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parCdUG As Integer, ByVal parCaminho As String)

        ' PDF mode writes its output to a fixed file name in glbPathDatabase, which is looked for
        ' below.
        subGeraAnexo12(parMesInicial, parMesFinal, parCdUG, enuAnexosTipoGeracao.eGeracaoPDF, parCaminho,,,,,)

        ' If the generator produced no file, the method ends silently with nothing copied.
        If FileExists(glbPathDatabase & "\CP103001.pdf") Then

            ' The copy is renamed to BO_ plus the exercise year, and the source is then deleted so
            ' the next run cannot pick up an old file.
            FileCopy(glbPathDatabase & "\CP103001.pdf", parCaminho & "\BO_" & glbExercicio & ".pdf")

            Kill(glbPathDatabase & "\CP103001.pdf")

        End If

    End Sub

    Private Sub subGeraAnexo12(ByVal parMesInicial As String, ByVal parMesFinal As String, ByVal parCdUG As Integer, ByVal parTipoGeracao As enuAnexosTipoGeracao, Optional ByVal parCaminho As String = "", Optional ByVal parFormaApresentarIntraorcamentarias As Short = 2, Optional ByVal parSeparaQuadroSaldoExercicioAnterior As Boolean = False, Optional ByVal parSeparaQuadrosRestosProcENaoProc As Boolean = False, Optional ByVal parRetornaNivelNoSQL As Boolean = False, Optional parNivel As Short = 3)

        Dim rsRecordsetUG As VBLibrary.DAORecordset
        Dim rsTemp As VBLibrary.DAORecordset
        Dim strInGrupoUnidadeGestora As String = ""
        Dim bAux As Boolean
        Dim intTipoCabec As enumAnexo12Modelo

        Dim blnSepararPorConta As Boolean = False


        ' Option 2 for intra-budget items turns on splitting by account, which only the ES
        ' detailing step below uses.
        If parFormaApresentarIntraorcamentarias = 2 Then
            blnSepararPorConta = True
        End If

        ' A code of 0 means "use the unit the session was created with", and the group description
        ' follows it.
        If parCdUG = 0 Then
            parCdUG = glbCdUgCriacao
            clsGrupoUnidadeGestora.dsGrupoUnidadeGestora = glbdsUGCriacao
        End If

        ' Not applied to a successful call gives a value equal to 0, so the body runs only when
        ' the group lookup query succeeds; otherwise nothing is generated.
        If (Not supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parCdUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then
                strInGrupoUnidadeGestora = glbSnapShot("inGrupoUnidadeGestora").Value
            Else
                ' When the unit is not a group, its own code is used, already wrapped as a list.
                strInGrupoUnidadeGestora = "(" & parCdUG & ")"
            End If

            ' Makes sure the value is a parenthesised list for SQL IN; for example, 5 becomes (5)
            ' and (1,2) is left unchanged.
            strInGrupoUnidadeGestora = If(InStr(1, strInGrupoUnidadeGestora, "(") <> 0, strInGrupoUnidadeGestora, "(" & strInGrupoUnidadeGestora & ")")

            bAux = False

            'ALTERAÇÃO CÓDIGO PARA VERIFICAR SE PERMITE GERAR RELATÓRIO COM UG ZERADA
            If Val(parMesFinal) = 12 Then

                ' bAux records whether the requested unit's exercise is closed; each unit in the
                ' loop below is compared with it.
                bAux = fugExercicioEncerradoUG(Val(parCdUG), "")

                'SÓ RODA O LOOP SE NÃO HOUVER FLAG DE BLOQUEIO.
                If parCdUG >= 9000 Then

                    ' Only unit codes of 9000 or more take this path; they scan every unit below
                    ' 8000 with idFormaContabilizacao above 1, and code 9998 also restricts
                    ' idTipoInstituicao to 1, 2 or 7.
                    glbSQL = "SELECT cdUnidadeGestora, idFormaContabilizacao FROM UnidadeGestora "
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora < 8000 AND idFormaContabilizacao > 1 "
                    If parCdUG = 9998 Then
                        glbSQL = glbSQL & " AND idTipoInstituicao IN (1,2,7)"
                    End If
                    glbSQL = glbSQL & " ORDER BY cdUnidadeGestora"

                    ' On a failed query the mouse pointer is reset and generation stops with no
                    ' report.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsRecordsetUG) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    While Not rsRecordsetUG.EOF
                        ' Month 13 is the row whose idMesBloqueado flag is compared with bAux.
                        glbSQL = "SELECT idMesBloqueado FROM MovimentoBloqueado "
                        glbSQL = glbSQL & " WHERE dtMesMovimento = 13 AND cdUnidadeGestora = " & rsRecordsetUG("cdUnidadeGestora").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsTemp) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                        If Not rsTemp.EOF Then
                            ' Warns when a unit's flag disagrees with bAux (flag 0 while bAux is
                            ' True, or 1 while it is False); after the first warning the loop
                            ' ends, so the message appears at most once.
                            If (rsTemp("idMesBloqueado").Value = 0 And bAux = True) Or (rsTemp("idMesBloqueado").Value = 1 And bAux = False) Then
                                supSMsgBox("Poderá ocorrer diferença no relatório, há Unidades Gestoras que não efetuaram o encerramento de balanço!", 48)
                                rsTemp.Close()
                                Exit While
                            End If
                        End If
                        rsTemp.Close()
                        rsRecordsetUG.MoveNext()
                    End While
                    rsRecordsetUG.Close()
                End If

            End If

            'MONTAGEM DOS CAMPOS TOTAIS
            subMontaCamposTotais()

            'INICIALIZAÇÃO DOS CAMPOS TOTAIS
            subInicializaCamposTotais()

            subMontaContainerXMLAnexo12()

            ' The TCE-ES header model is used only for ES and only in XML mode; PDF and container
            ' modes for ES use the standard one.
            If glbUFPrefeitura = "ES" And parTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Then
                intTipoCabec = enumAnexo12Modelo.enuModeloTCEES
            Else
                intTipoCabec = enumAnexo12Modelo.enuModeloPadrao
            End If

            ' The period runs from the first day of the initial month to the last day of the final
            ' month; for example, months 3 and 5 give 01/03 to the last day of May of
            ' glbExercicio.
            ImprimeRelatoriosAnexo12("01/" & VBLibrary.VB6Methods.Format6(parMesInicial, "00", 0, 0) & "/" & glbExercicio, fugRetornaUltimoDiaMes("01/" & VBLibrary.VB6Methods.Format6(parMesFinal, "00", 0, 0) & "/" & glbExercicio), clsGrupoUnidadeGestora, 1, parCdUG, False, False, True, True, parFormaApresentarIntraorcamentarias, intTipoCabec, parTipoGeracao, parNivel, parSeparaQuadroSaldoExercicioAnterior, parSeparaQuadrosRestosProcENaoProc, parRetornaNivelNoSQL, 0)

            ' For ES, glfContainer is replaced with the state detailing, choosing the older
            ' routine for exercises up to 2017 and the newer one from 2018 on.
            If glbUFPrefeitura = "ES" Then
                If glbExercicio <= 2017 Then
                    glfContainer = TCE_ES_funIncluiDetalhamentoAnexo12(parMesInicial, parMesFinal, strInGrupoUnidadeGestora, blnSepararPorConta)
                Else
                    glfContainer = TCE_ES_funIncluiDetalhamentoAnexo12_2018(parMesInicial, parMesFinal, strInGrupoUnidadeGestora, blnSepararPorConta)
                End If
            End If

        End If

    End Sub

    '-----------------------------------------------------------------------------
    ' SUB       : Class_Terminate_VB6
    ' DESCRIÇÃO : Evento executado ao término da Class
    '-----------------------------------------------------------------------------
    Private Sub Class_Terminate_VB6()

        '-----------------------------------------------------------------------------
        'Libera memória dos objetos utilizados
        subDestroiContainerXMLAnexo12()

    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose(True) and a finalizer call would run the same cleanup, so finalization is
        ' suppressed to keep it from running twice.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Cleanup runs whatever disposing is, because the only thing released is the XML
        ' container.
        Class_Terminate_VB6()
    End Sub
End Class
