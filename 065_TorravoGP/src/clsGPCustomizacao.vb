' Picks a customization back end when constructed and forwards payroll requests to it through
' late-bound calls, packing the arguments into containers that the back end creates. The
' constructor reads the company table: for the matched client it uses clsGPCustomLorvoRia;
' otherwise it loads GPCustom.dll from the Extensoes folder under the application path, or falls
' back to a bare Object. Each public entry point first calls zzzValido, which only checks whether
' that DLL exists. It then fills an input container, calls Executar with a command name and reads
' the answer back from a field of that same input container.
Imports System.IO
Imports SULibrary
Imports SULibrary.enuContainerDataType
Imports VBLibrary

Public Class clsGPCustomizacao

    ''' <summary>
    ''' Late-bound target of CriarContainer and Executar; it is set once in the constructor and
    ''' shared by every later call.
    ''' </summary>
    Private glfCustom As Object
    Private Sub Class_Initialize_VB6()

        ' ClienteEhLorvoRia returns the text "True" or "False", which If converts back to Boolean.
        If ClienteEhLorvoRia() Then
            glfCustom = New clsGPCustomLorvoRia
        Else

            Dim caminhoCustomizacao As String

            caminhoCustomizacao = Path.Combine(VB6Methods.App6.Path, "Extensoes", "GPCustom.dll")

            If System.IO.File.Exists(caminhoCustomizacao) Then
                Dim customizacao As System.Reflection.Assembly
                ' LoadFrom loads by file path; the existence check above keeps it from running
                ' when the file is absent.
                customizacao = System.Reflection.Assembly.LoadFrom(caminhoCustomizacao)

                glfCustom = customizacao

            Else
                ' With no DLL this is a bare Object, and zzzValido then returns False, so the
                ' public methods exit before calling into it.
                glfCustom = New Object
            End If
        End If
    End Sub

    Private Function zzzCriarContainer()
        zzzCriarContainer = glfCustom.CriarContainer()
    End Function

    ''' <summary>
    ''' Validity depends only on the file on disk, not on which back end glfCustom holds, so even
    ''' the client-specific class is used only when the DLL is also present.
    ''' </summary>
    Private Function zzzValido() As Boolean
        Dim customizacaoValida As Boolean
        Dim caminhoCustomizacao As String

        caminhoCustomizacao = Path.Combine(VB6Methods.App6.Path, "Extensoes", "GPCustom.dll")
        ' Se a dll não existir
        If Not System.IO.File.Exists(caminhoCustomizacao) Then
            Return False
        End If

        ' Always True at this point, since the missing-file case has already returned.
        customizacaoValida = Not (System.IO.File.Exists(caminhoCustomizacao) = False)

        zzzValido = customizacaoValida

    End Function

    ''' <summary>
    ''' parRetorno is passed through unchanged; the callers in this class read their results back
    ''' from parDados instead.
    ''' </summary>
    Private Function zzzExecutar(ByVal parComando As String, ByVal parDados As Object, ByVal parRetorno As Object) As Boolean

        zzzExecutar = glfCustom.Executar(parComando, parDados, parRetorno)
    End Function

    ''' <summary>
    ''' Returns False when the DLL is missing, when Executar reports failure or when an exception
    ''' occurs; parSQLRetorno is set only on success.
    ''' </summary>
    Public Function Calculo_SelecaoMovimento(ByVal pardsTipoSelecao As String, ParTpCalculo As Int16, parcdVerba As String, pardtCalculo As String, parcdMatricula As String, parsqContrato As String, parnmTabela As String, parSQL As String, ByRef parSQLRetorno As String) As Boolean
        Dim CTDInput, CTDOutput
        Try
            If Not zzzValido() Then
                Exit Function
            End If
            CTDInput = zzzCriarContainer()
            CTDInput.AddField("tpSelecao", CDT_STRING)
            CTDInput.AddField("tpCalculo", CDT_STRING)
            CTDInput.AddField("cdVerba", CDT_STRING)
            CTDInput.AddField("dtCalculo", CDT_STRING)
            CTDInput.AddField("cdMatricula", CDT_STRING)
            CTDInput.AddField("sqContrato", CDT_STRING)
            CTDInput.AddField("nmTabela", CDT_STRING)
            CTDInput.AddField("dsSQLInput", CDT_STRING)
            CTDInput.AddField("dsSQLOutput", CDT_STRING)
            CTDInput.AddField("BaseDados", CDT_STRING)

            ' Insert adds the single record that the Item assignments below write into.
            CTDInput.Insert()
            CTDInput.Item("tpSelecao").AsString = pardsTipoSelecao
            ' Trim strips the padding left by the numeric-to-text conversion, so the field holds
            ' only the sign and digits.
            CTDInput.Item("tpCalculo").AsString = Trim(VB6Methods.Str6(ParTpCalculo))
            CTDInput.Item("cdVerba").AsString = parcdVerba
            CTDInput.Item("dtCalculo").AsString = pardtCalculo
            CTDInput.Item("cdMatricula").AsString = parcdMatricula
            CTDInput.Item("sqContrato").AsString = parsqContrato
            CTDInput.Item("nmTabela").AsString = parnmTabela
            CTDInput.Item("dsSQLInput").AsString = parSQL
            CTDInput.Item("dsSQLOutput").AsString = ""
            CTDInput.Item("BaseDados").AsString = modeSocial.BancoDadosNomeFisico(glbCdEmpresa)
            ' CTDOutput is passed without ever being assigned; the result comes back in the
            ' dsSQLOutput field of CTDInput.
            If Not zzzExecutar("CalculoSelMovimento", CTDInput, CTDOutput) Then
                Exit Function
            End If

            parSQLRetorno = CTDInput.Item("dsSQLOutput").AsString
            Calculo_SelecaoMovimento = True
        Catch ex As Exception
            ' The error is shown to the user and the function returns False.
            supSMsgBox("O seguinte erro foi identificado: " & vbNewLine & vbNewLine &
                        "Origem: [clsGPCustomizacao.Calculo_SelecaoMovimento]" &
                        "Linha: " & Erl &
                        "Erro: " & ErrorToString(), vbCritical)
        End Try

    End Function
    Public Function CustomizacaoLorvoriaAtiva() As Boolean
        Return zzzValido()
    End Function
    Public Sub SelecionaMatriculas(ByVal dadosSelecaoFuncionario As Seleciona)
        Dim BaseFisicaTemp As String = ""
        Dim matriculasOutput As String = ""
        Try
            ' Answering No to this first prompt leaves the caller's selection untouched.
            If VB6Methods.MsgBox6("ATENÇÃO: Deseja que o sistema preencha a lista de matrículas com funcionários do MAGISTÉRIO AUTOMÁTICO que estejam com férias a vencer no mês da folha?", vbQuestion + vbYesNo, "Customização**") = vbNo Then
                Exit Sub
            End If
            BaseFisicaTemp = BancoDadosNomeFisico(glbCdEmpresa)
            Dim TemporarioMatricula() As String
            ' Yes sends the SelecionaMatriculas command (30 days); No sends SelecionaMatriculas45
            ' (45 days).
            If VB6Methods.MsgBox6("Para a opção de Magistério Automático de 30 dias, clicar na opção SIM. Caso a opção seja Magistério Automático de 45 dias, clicar na opção NÃO.", vbQuestion + vbYesNo, "Customização**") = vbYes Then
                ' If processing returns False, the list is not rebuilt, but the filter option is
                ' still set to "M" further down.
                If ProcessaMatriculas(BaseFisicaTemp, glbDtRef, matriculasOutput) Then
                    ' Empty output exits before the existing list is cleared and before the filter
                    ' option is set.
                    If VB6Methods.Len6(Trim(matriculasOutput)) = 0 Then
                        Exit Sub
                    End If
                    ' Resets the list to one empty slot; each loop pass grows it by one and fills
                    ' the new last slot, so index 0 stays blank and records start at index 1.
                    ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)
                    ' The output holds records separated by "#", each shaped as
                    ' "matricula$contrato$nome"; for example, "1234567$1$A#7654321$2$B" gives two
                    ' entries.
                    Dim MatriculasSeparadesPorF() As String = VB6Methods.Split6(matriculasOutput, "#", -1, CompareMethod.Binary)
                    For i = 0 To VB6ArrayMethods.UBound6(MatriculasSeparadesPorF, 1)
                        ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)
                        TemporarioMatricula = VB6Methods.Split6(MatriculasSeparadesPorF(i), "$", -1, CompareMethod.Binary)
                        ' The mask puts a hyphen before the last digit, so 1234567 becomes
                        ' 123456-7; a record with fewer than three fields raises an index error,
                        ' which Catch handles.
                        dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula = VB6Methods.Format6(TemporarioMatricula(0), "######-#", 0, 0)
                        dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).Sqcontrato = TemporarioMatricula(1)
                        dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).nmFuncionario = TemporarioMatricula(2)
                    Next
                End If
            Else
                If ProcessaMatriculas45(BaseFisicaTemp, glbDtRef, matriculasOutput) Then
                    If VB6Methods.Len6(Trim(matriculasOutput)) = 0 Then
                        Exit Sub
                    End If
                    ' Parsed the same way as the 30-day branch.
                    ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)
                    Dim MatriculasSeparadesPorF() As String = VB6Methods.Split6(matriculasOutput, "#", -1, CompareMethod.Binary)
                    For i = 0 To VB6ArrayMethods.UBound6(MatriculasSeparadesPorF, 1)
                        ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)
                        TemporarioMatricula = VB6Methods.Split6(MatriculasSeparadesPorF(i), "$", -1, CompareMethod.Binary)
                        dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula = VB6Methods.Format6(TemporarioMatricula(0), "######-#", 0, 0)
                        dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).Sqcontrato = TemporarioMatricula(1)
                        dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).nmFuncionario = TemporarioMatricula(2)
                    Next
                End If
            End If


            ' "M" switches the caller's filtering to the matricula list built above.
            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
        Catch ex As Exception
            supSMsgBox("O seguinte erro foi identificado: " & vbNewLine & vbNewLine &
                      "Origem: [clsGPCustomizacao.SelecionaMatriculas]" &
                      "Linha: " & Erl &
                      "Erro: " & ErrorToString(), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' With no declared return type the function returns Object; leaving without setting it gives
    ''' Nothing, which If treats as False. CTDOutput is created, but the result is read from
    ''' matriculasOutput in CTDInput.
    ''' </summary>
    Private Function ProcessaMatriculas(BaseDados As String, Periodo As String, ByRef matriculasOutput As String)
        If Not zzzValido() Then
            Exit Function
        End If
        Dim CTDInput, CTDOutput

        CTDInput = zzzCriarContainer()
        CTDOutput = zzzCriarContainer()

        CTDInput.addField("BaseDados", CDT_STRING)
        CTDInput.addField("Periodo", CDT_STRING)
        CTDInput.addField("matriculasOutput", CDT_STRING)
        CTDInput.Insert()
        CTDInput.Item("BaseDados").AsString = BaseDados
        CTDInput.Item("Periodo").AsString = Periodo
        CTDInput.Item("matriculasOutput").AsString = ""
        If Not zzzExecutar("SelecionaMatriculas", CTDInput, CTDOutput) Then
            Exit Function
        End If
        matriculasOutput = CTDInput.Item("matriculasOutput").AsString
        ProcessaMatriculas = True
    End Function

    ''' <summary>
    ''' Same steps as ProcessaMatriculas, but it sends the SelecionaMatriculas45 command.
    ''' </summary>
    Private Function ProcessaMatriculas45(BaseDados As String, Periodo As String, ByRef matriculasOutput As String)
        If Not zzzValido() Then
            Exit Function
        End If
        Dim CTDInput, CTDOutput

        CTDInput = zzzCriarContainer()
        CTDOutput = zzzCriarContainer()

        CTDInput.AddField("BaseDados", CDT_STRING)
        CTDInput.addField("Periodo", CDT_STRING)
        CTDInput.addField("matriculasOutput", CDT_STRING)
        CTDInput.Insert()
        CTDInput.Item("BaseDados").AsString = BaseDados
        CTDInput.Item("Periodo").AsString = Periodo
        CTDInput.Item("matriculasOutput").AsString = ""
        If Not zzzExecutar("SelecionaMatriculas45", CTDInput, CTDOutput) Then
            Exit Function
        End If
        matriculasOutput = CTDInput.Item("matriculasOutput").AsString
        ProcessaMatriculas45 = True
    End Function

    ''' <summary>
    ''' Compares only the current (first) row of Empresa, and Or evaluates every comparison. The
    ''' Boolean result is stored as the text "True" or "False", and a failed query returns "False".
    ''' </summary>
    Private Function ClienteEhLorvoRia() As String
        Dim consulta = ("SELECT NmEmpresa FROM Empresa ")
        Dim rsEmpresas As DAORecordset
        ' Initialising a String from False makes it hold "False".
        Dim parSQLRetorno As String = False
        If supConsultaSQL(consulta, enuTipoMovimentoDefault.MovimentoTodos, glbDatabaseEmpresaODBC, rsEmpresas) Then
            parSQLRetorno = rsEmpresas("NmEmpresa").Value = "Prefeitura Municipal de Lorvoria" Or
                                rsEmpresas("NmEmpresa").Value = "PM Viamão - Estagiarios" Or
                                rsEmpresas("NmEmpresa").Value = "Fundo de Previdencia" Or
                                rsEmpresas("NmEmpresa").Value = "Empresa Pública de Trânsito de Viamão  S.A" Or
                                rsEmpresas("NmEmpresa").Value = "Instituto de Prev dos Serv Munic de Lorvoria"

            rsEmpresas.Close()
        End If
        Return parSQLRetorno
    End Function

#Region "Class Events"
    ''' <summary>
    ''' Each new instance queries the company table and may load the DLL.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
#End Region

End Class
