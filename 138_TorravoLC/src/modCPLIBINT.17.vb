Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports System.Runtime.InteropServices
Partial Public Module modCPLIBINT

  ''' <summary>
  ''' Each month name is padded to 9 characters in one fixed-width string, so month n starts at
  ''' (n-1)*9+1. For example, 2 starts at 10 and gives "Fevereiro", while shorter names keep their
  ''' leading spaces. Values outside 1 to 12 return Nothing.
  ''' </summary>
  Private Function funMesExtenso(ByVal parCampo As Short) As String
    'Retorna o nome do mes pelo numero passado como parCampo

    If parCampo > 0 And parCampo < 13 Then funMesExtenso = Mid("  JaneiroFevereiro    Março    Abril     Maio    Junho    Julho   Agosto Setembro  Outubro Novembro Dezembro", (parCampo - 1) * 9 + 1, 9)

  End Function

  ''' <summary>
  ''' Loads the row of PARAMETROSPPA with the latest dtVigencia whose year is not after the
  ''' exercise. Returns True only once the masks are set.
  ''' </summary>
  Private Function funCarregaParametrosFonteRecurso(ByVal parExercicio As Short) As Boolean

    Dim objParametro As DAORecordset

    funCarregaParametrosFonteRecurso = False

    Try

      ' Resets the masks and the mode first, so a failed load leaves no values from an earlier
      ' exercise.
      glbMascaraFonteRecurso = "" : glbidUtilizaAplicacao = enuidAplicacao.enuNaoUtiliza : glbMascaraAplicacao = ""

      glbSQL = "SELECT TOP 1" & _
               "   dsMascaraFR," & _
               "   dsMascaraDFFixo," & _
               "   dsMascaraDFVariavel," & _
               "   dtVigencia" & _
               " FROM" & _
               "   (SELECT" & _
               "      dtvigencia," & _
               "      dsMascaraFR," & _
               "      dsMascaraDFFixo," & _
               "      dsMascaraDFVariavel" & _
               "    FROM" & _
               "      PARAMETROSPPA" & _
               "    WHERE  YEAR(DTVIGENCIA) <= " & parExercicio & ") AS ParametrosCdAplicacao" & _
               " ORDER  BY" & _
               "   dtVigencia DESC "
      ' The recordset goes into objParametro here, not into the shared glbSnapShot.
      If Not supCreateRecordset(glbSQL, 0, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.dbOpenSnapshot, locPlataformaCP, objParametro) Then GoTo exit_funCarregaParametrosFonteRecurso

      ' Each '9' in a mask becomes '#'. For example, "99.999" becomes "##.###".
      glbMascaraFonteRecurso = Replace(objParametro.Fields("dsMascaraFR").Value, "9", "#")
      ' A blank fixed detail mask leaves the mode as enuNaoUtiliza and the application mask empty.
      If Trim(objParametro.Fields("dsMascaraDFFixo").Value) <> "" Then
        If glbUsaAudesp Then
          glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaCodigoAplicacao
          ' With Audesp, the fixed and variable masks are joined by a dot. For example, "999" and
          ' "99" give "###.##".
          glbMascaraAplicacao = Replace(objParametro.Fields("dsMascaraDFFixo").Value & "." & objParametro.Fields("dsMascaraDFVariavel").Value, "9", "#")
        Else
          glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaDetalhamentoFonteRecursos
          glbMascaraAplicacao = Replace(objParametro.Fields("dsMascaraDFFixo").Value, "9", "#")
        End If
      End If
      objParametro.Close()
      funCarregaParametrosFonteRecurso = True
      Exit Function

' Reached when the recordset cannot be opened. The function returns False.
exit_funCarregaParametrosFonteRecurso:
      Exit Function
    Catch excecao As Exception
      ' Errors are shown to the user, and the function result stays False.
      supSMsgBox(supRetornaErroTraduzido(Err, True), vbExclamation)
    End Try
  End Function


  ''' <summary>
  ''' Takes the lowest cdUnidadeGestora. If the table is empty, glbcdUGCriacao keeps its previous
  ''' value.
  ''' </summary>
  Private Sub subCarregaUGCriacao()

    glbSQL = "SELECT TOP 1 cdUnidadeGestora FROM UnidadeGestora ORDER BY cdUnidadeGestora"
    If supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, locPlataformaCP) Then
      If Not glbSnapShot.EOF Then glbcdUGCriacao = glbSnapShot.Fields("cdUnidadeGestora").Value
      glbSnapShot.Close()
    End If

  End Sub


  ''' <summary>
  ''' Returns a Short, but the function is assigned False or True, so success comes back as -1 and
  ''' failure as 0. Callers must test for nonzero rather than for 1. Any exception is swallowed and
  ''' leaves the result at 0.
  ''' </summary>
  Private Function funProcessaEvento(ByRef parcdUG As Short, ByVal parcdTipoMovimento As Short, ByVal pardtMovimento As Object, ByRef parVlMovimento As Decimal, ByRef parArgumento As Integer, ByRef parCategoria As Decimal, ByVal parSequenciaSistema As Integer, ByVal parcdDespesa As Object, ByVal parcdFonteRecurso As Object) As Short

    Dim cdGrupoEvento As Short
    Dim idClasseEvento As Short
    Dim cdEvento As Short

    Try

      funProcessaEvento = False

      glbSQL = "SELECT sgUFPrefeitura FROM Parametros"
      ' These queries fill the shared glbSnapShot, so each one is closed before the next query is
      ' opened.
      If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, locPlataformaCP) Then Exit Function
      If Not glbSnapShot.EOF Then
        glbUFPrefeitura = glbSnapShot.Fields("sgUFPrefeitura").Value
      Else
        ' Processing stops when Parametros has no row, because the state drives several of the
        ' rules below.
        supSMsgBox("Erro na procura da Unidade da Federação do Cliente!", vbExclamation)
        glbSnapShot.Close()
        Exit Function
      End If
      glbSnapShot.Close()

      subCarregaUGCriacao()

      glbSQL = "Select * From ParametrosMovimento"
      If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, locPlataformaCP) Then Exit Function
      ' If ParametrosMovimento has no row, glbdtMovimento keeps whatever value it held before. The
      ' later Paraná year tests use this system date, while the funding-source check below uses
      ' pardtMovimento.
      If Not glbSnapShot.EOF Then
        glbdtMovimento = glbSnapShot.Fields("dtMovimento").Value
      End If
      glbSnapShot.Close()

      ' From 2004 onward, Paraná rejects a zero or negative funding source. A movement dated 2003
      ' with source 0 passes this check.
      If ((glbUFPrefeitura = "PR") And (Year(pardtMovimento) > 2003)) And (parcdFonteRecurso <= 0) Then
        supSMsgBox("O Estado do Paraná não pode utilizar fonte de recurso zero!", vbExclamation)
        Exit Function
      End If

      If IsNull(parcdUG) Then parcdUG = 0

      If IsNull(parCategoria) Then parCategoria = 0

      If IsNull(glbcdEvento) Then glbcdEvento = 0

      ' A preset event in the global fields wins over the movement-type mapping. The globals are
      ' zeroed right after they are copied, so the preset applies to this call only.
      If glbcdEvento > 0 Then

        cdGrupoEvento = glbcdGrupoEvento
        idClasseEvento = glbidClasseEvento
        cdEvento = glbcdEvento

        glbcdGrupoEvento = 0
        glbidClasseEvento = 0
        glbcdEvento = 0

      Else

        'Receita não orçamentária pura
        'grupo 10 Evento 13
        If parcdTipoMovimento = 470 Then cdGrupoEvento = 10 : idClasseEvento = 1 : cdEvento = 1
        If parcdTipoMovimento = 471 Then cdGrupoEvento = 10 : idClasseEvento = 1 : cdEvento = 3
        'Este agora também, mesmo no Paraná
        If parcdTipoMovimento = 476 Then cdGrupoEvento = 10 : idClasseEvento = 1 : cdEvento = 2
        If parcdTipoMovimento = 477 Then cdGrupoEvento = 10 : idClasseEvento = 1 : cdEvento = 4

        'Reconhecimento de Credito
        'Grupo 80 Evento 29
        If parcdTipoMovimento = 472 Then
          If parArgumento = 0 Then cdGrupoEvento = 80 : idClasseEvento = 1 : cdEvento = 1
          ' A nonzero parArgumento picks the alternate event and is written back as 0. The caller
          ' sees it cleared because it is ByRef.
          If parArgumento <> 0 Then cdGrupoEvento = 80 : idClasseEvento = 1 : cdEvento = 2 : parArgumento = 0
        End If
        'Inscrição de Créditos à Receber
        'Grupo 80 Evento 30
        If parcdTipoMovimento = 473 Then
          If parArgumento = 0 Then cdGrupoEvento = 80 : idClasseEvento = 1 : cdEvento = 5
          If parArgumento <> 0 Then cdGrupoEvento = 80 : idClasseEvento = 1 : cdEvento = 7 : parArgumento = 0
        End If
        'Cancelamento de Créditos
        'Grupo 80 Evento 7
        If parcdTipoMovimento = 474 Then
          If parArgumento = 0 Then cdGrupoEvento = 80 : idClasseEvento = 1 : cdEvento = 3
          If parArgumento <> 0 Then cdGrupoEvento = 80 : idClasseEvento = 1 : cdEvento = 4 : parArgumento = 0
        End If
        'Baixa de Créditos
        'Grupo 80 Evento 8
        If parcdTipoMovimento = 475 Then
          If parArgumento = 0 Then cdGrupoEvento = 80 : idClasseEvento = 1 : cdEvento = 6
          If parArgumento <> 0 Then cdGrupoEvento = 80 : idClasseEvento = 1 : cdEvento = 8 : parArgumento = 0
        End If

        'Reconhecimento de Credito 4.0
        'Grupo 20 Evento 14
        If parcdTipoMovimento = 401 Then cdGrupoEvento = 20 : idClasseEvento = 1 : cdEvento = 1
        If parcdTipoMovimento = 405 Then cdGrupoEvento = 20 : idClasseEvento = 6 : cdEvento = 1

        'Inscrição de Créditos à Receber 4.0
        'Grupo 30 Evento 15
        If parcdTipoMovimento = 402 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 2
        If parcdTipoMovimento = 406 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 12
        If parcdTipoMovimento = 403 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 3
        If parcdTipoMovimento = 407 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 13

        'Cancelamento de Créditos Reconhecidos 4.0
        'Grupo 30 Evento 6
        If parcdTipoMovimento = 404 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 4
        If parcdTipoMovimento = 408 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 14

        'Baixa de Crédito Reconhecidos 4.0
        'Grupo 30 Evento 7
        If parcdTipoMovimento = 409 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 5
        If parcdTipoMovimento = 410 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 15

        'Cancelamento de Créditos à Receber 4.0
        'Grupo 30 Evento 8
        If parcdTipoMovimento = 411 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 8

        'Baixa de Créditos á Receber 4.0
        'Grupo 30 Evento 9
        If parcdTipoMovimento = 412 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 9

        'Ajuste de Reconhecimento de Credito 4.0
        'Grupo 30 Evento 13
        If parcdTipoMovimento = 413 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 6

        'Ajuste de Créditos à Receber 4.0
        'Grupo 30 Evento 14
        If parcdTipoMovimento = 414 Then cdGrupoEvento = 30 : idClasseEvento = 1 : cdEvento = 7

        'Reconhecimento de Credito RPPS
        'Grupo 22 Evento 18
        If parcdTipoMovimento = 552 Then cdGrupoEvento = 22 : idClasseEvento = 1 : cdEvento = 1
        'Grupo 22 Evento 16
        If parcdTipoMovimento = 554 Then cdGrupoEvento = 22 : idClasseEvento = 1 : cdEvento = 2

        'Cancelamento de Creditos
        'Grupo 22 Evento 19
        If parcdTipoMovimento = 553 Then cdGrupoEvento = 22 : idClasseEvento = 6 : cdEvento = 1
        'Grupo 22 Evento 17
        If parcdTipoMovimento = 555 Then cdGrupoEvento = 22 : idClasseEvento = 6 : cdEvento = 2

        'Despesa Orçamentária

        If glbidAPagar > 1 Then

          ' glbidAPagar above 1 uses only the RPPS and complementary-commitment flags. Otherwise
          ' parArgumento and glbidLiquidacao decide between events 1, 2 and 3.
          If (parcdTipoMovimento = 430 Or parcdTipoMovimento = 431 Or parcdTipoMovimento = 432) Then
            If (glbBaseRPPS) And (glbEmpenhoComplementar = True) Then
              'Grupo 40 Evento 21
              cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 3
            Else
              'Grupo 40 Evento 3
              cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 2
            End If
          End If

          'Anulação de Reserva Orfã
          'Grupo 40 Evento 12
          If parcdTipoMovimento = 433 Then cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 5

        Else

          If (parcdTipoMovimento = 430 Or parcdTipoMovimento = 431 Or parcdTipoMovimento = 432) Then
            If (parArgumento = 0) Then
              If glbidLiquidacao = 1 Then
                cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 2
              Else
                cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 1
              End If
            Else
              ' With a nonzero argument, Paraná after 2003 gets event 3 and every other case falls
              ' back to event 1.
              If (glbUFPrefeitura = "PR") And (Year(glbdtMovimento) > 2003) Then
                cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 3
              Else
                cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 1
              End If
            End If
          End If

          'Anulação de Reserva Orfã
          If parcdTipoMovimento = 433 Then
            If (parArgumento = 0) Then
              If glbidLiquidacao = 1 Then
                cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 5
              Else
                cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 4
              End If
            Else
              If (glbUFPrefeitura = "PR") And (Year(glbdtMovimento) > 2003) Then
                cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 6
              Else
                cdGrupoEvento = 40 : idClasseEvento = 1 : cdEvento = 4
              End If
            End If
          End If

          'Anulação de Empenho Complementar
          If parcdTipoMovimento = 434 Then
            If (parArgumento = 0) Then
              If glbidLiquidacao = 1 Then
                cdGrupoEvento = 40 : idClasseEvento = 6 : cdEvento = 5
              Else
                cdGrupoEvento = 40 : idClasseEvento = 6 : cdEvento = 4
              End If
            Else
              cdGrupoEvento = 40 : idClasseEvento = 6 : cdEvento = 4
            End If
          End If

        End If

        'Segunda parte par quem utiliza contabilidade pública com data de pagamento

        If glbidAPagar = 1 Then

          ' When glbidAPagar is 1, argument 1 selects events 4 and 8. Otherwise glbidLiquidacao
          ' chooses 3/7 with liquidation or 1/5 without. parArgumento is not cleared in this
          ' block.
          If (parArgumento = 1) Then
            'Com liquidação;  GRC, RPNP, RPP e RPPS
            If parcdTipoMovimento = 440 Then
              cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 4
            Else
              If parcdTipoMovimento = 442 Then
                cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 4
              Else
                If parcdTipoMovimento = 443 Then
                  cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 4
                End If
              End If
            End If
            'Despesas - Restos a Pagar Não processado e Processado inscrito no exercicio
            'com liquidação
            ' Despesas - Restos a Pagar. Anulação do rp processado com liquidação
            If parcdTipoMovimento = 441 Then
              cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 8
            Else
              If parcdTipoMovimento = 444 Then
                cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 8
              End If
            End If
          Else
            'Com liquidação;  GRC, RPNP, RPP e RPPS
            If (glbidLiquidacao = 1) Then
              If parcdTipoMovimento = 440 Then
                cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 3
              Else
                If parcdTipoMovimento = 442 Then
                  cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 3
                Else
                  If parcdTipoMovimento = 443 Then
                    cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 3
                  End If
                End If
              End If
              'Despesas - Restos a Pagar Não processado e Processado inscrito no exercicio
              'com liquidação

              ' Despesas - Restos a Pagar. Anulação do rp processado com liquidação
              If parcdTipoMovimento = 441 Then
                cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 7
              Else
                If parcdTipoMovimento = 444 Then
                  cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 7
                End If
              End If
              'Sem liquidação;  GRC, RPNP, RPP e RPPS
            Else
              If parcdTipoMovimento = 440 Then
                cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 1
              Else
                If parcdTipoMovimento = 442 Then
                  cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 1
                Else
                  If parcdTipoMovimento = 443 Then
                    cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 1
                  End If
                End If
              End If
              'Despesas - Restos a Pagar Não processado e Processado inscrito no exercicio
              'sem liquidação

              ' Despesas - Restos a Pagar. Anulação do rp processado sem liquidação
              If parcdTipoMovimento = 441 Then
                cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 5
              Else
                If parcdTipoMovimento = 444 Then
                  cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 5
                End If
              End If
            End If
          End If
        Else
          'Com liquidação;  GRC, RPNP, RPP e RPPS
          If parcdTipoMovimento = 440 Then
            ' This branch runs whenever glbidAPagar is not 1, including 0 and values above 1. It
            ' always yields events 2 and 6.
            cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 2
          Else
            If parcdTipoMovimento = 442 Then
              cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 2
            Else
              If parcdTipoMovimento = 443 Then
                cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 2
              End If
            End If
          End If
          'Despesas - Restos a Pagar Não processado e Processado inscrito no exercicio
          'com liquidação

          ' Despesas - Restos a Pagar. Anulação do rp processado com liquidação
          If parcdTipoMovimento = 441 Then
            cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 6
          Else
            If parcdTipoMovimento = 444 Then
              cdGrupoEvento = 50 : idClasseEvento = 1 : cdEvento = 6
            End If
          End If
        End If


        'Manutencao de Credito Anulação de Reserva
        'Grupo 70 Evento 26 - sem liquidação (Audesp)
        'Grupo 70 Evento 34 - com liquidação (Audesp)
        '(Processada no caso das liquidações) em uma mesma operação para uma mesma dotacao
        '(Processada no caso do audesp com liquidação) em uma mesma operação para uma mesma dotacao
        'Em duas operações distintas para uma mesma dotacao
        '(Processada no caso do audesp com liquidação) em uma mesma operação para duas dotações  distintas
        '(Processada no caso do audesp com liquidação) em duas operações distintas para duas dotações distintas
        If glbidAPagar = 1 Then

          ' Argument 1 selects events 3 and 6 and clears parArgumento. Any other value selects
          ' events 1 and 4.
          If parArgumento = 1 Then
            If parcdTipoMovimento = 445 Then
              cdGrupoEvento = 70 : idClasseEvento = 1 : cdEvento = 3 : parArgumento = 0
            Else
              If parcdTipoMovimento = 446 Then
                cdGrupoEvento = 70 : idClasseEvento = 1 : cdEvento = 6 : parArgumento = 0
              End If
            End If
          Else
            If parcdTipoMovimento = 445 Then
              cdGrupoEvento = 70 : idClasseEvento = 1 : cdEvento = 1
            Else
              If parcdTipoMovimento = 446 Then
                cdGrupoEvento = 70 : idClasseEvento = 1 : cdEvento = 4
              End If
            End If
          End If

        Else

          ' When glbidAPagar is not 1, the argument is ignored and types 445 and 446 map to events
          ' 2 and 5.
          If parcdTipoMovimento = 445 Then
            cdGrupoEvento = 70 : idClasseEvento = 1 : cdEvento = 2
          Else
            If parcdTipoMovimento = 446 Then
              cdGrupoEvento = 70 : idClasseEvento = 1 : cdEvento = 5
            End If
          End If

        End If

        ' This block runs after every other mapping, so for Paraná after 2003 without an RPPS base
        ' it overrides them. When glbErro is set, types 433 and 434 move from group 40 to group
        ' 60. glbErro is then cleared, so only one call gets the override.
        If (glbUFPrefeitura = "PR" And (Year(glbdtMovimento) > 2003)) And Not (glbBaseRPPS) Then
          If parcdTipoMovimento = 453 Then
            cdGrupoEvento = 60 : idClasseEvento = 1 : cdEvento = 1
          Else
            If parcdTipoMovimento = 454 Then
              cdGrupoEvento = 60 : idClasseEvento = 1 : cdEvento = 2
            Else
              'Anulação de Reserva Orfã Complementar
              '(Somente Paraná)
              If (parcdTipoMovimento = 433) And (glbErro) Then
                cdGrupoEvento = 60 : idClasseEvento = 1 : cdEvento = 3 : glbErro = 0
              Else
                If (parcdTipoMovimento = 434) And (glbErro) Then
                  cdGrupoEvento = 60 : idClasseEvento = 1 : cdEvento = 4
                  ' Anulação de Empenho Complementar
                  ' (Somente Paraná)
                  glbErro = 0
                End If
              End If
            End If
          End If
        End If
      End If

      ' The system name is switched to CP while the event is processed and restored on both return
      ' paths.
      locNmSistemaSalvo = glbnmSistema
      glbnmSistema = "CP - Contabilidade Pública"

      ' A movement type that no rule matches still reaches subProcessaEvento, with group, class
      ' and event all at 0.
      If Not subProcessaEvento(parcdUG, parcdTipoMovimento, pardtMovimento, parVlMovimento, parArgumento, parCategoria, cdGrupoEvento, idClasseEvento, cdEvento, parSequenciaSistema, parcdDespesa, parcdFonteRecurso) Then
        glbnmSistema = locNmSistemaSalvo : Exit Function
      End If

      funProcessaEvento = True
      glbnmSistema = locNmSistemaSalvo

      Exit Function

    Catch excecao As Exception

    End Try

  End Function


End Module
