' Reads the start-up command line to log the user in and choose a module, and reports whether a
' pending payroll calculation is recorded. Verifica_Parametros splits the "@"-separated command
' text into user name, password, company code, module name, caption suffix, menu and form. It
' checks the module against the executable name and a list of modules. It then looks the user up
' in USUARIO and sets shared globals such as glbCdUsuario, glbCdEmpresa, glbCaption, LocModulo,
' locMenu and locFormulario. Verifica_Seguranca_Calculo reads the first SegurancaVerba row from
' the company database and returns its fields as one "@"-joined string.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Methods.App6
Imports VBLibrary.VB6Methods.FSO
Imports VBLibrary.VB6Methods.Screen6
Imports SULibrary
Imports GP.DAO


Partial Public Module modGPLIB


    Public Function Verifica_Parametros() As Short
        
        Dim locParametro1 As String = ""
        Dim locParametro As String = ""
        Dim locEmpresa As Object = Nothing
        Dim locParametro2 As String = ""
        Dim loParametro As String = Command()
        Dim AdoVerifica_Parametro As DAORecordset = Nothing

        ' Starts False so that every early exit and every non-system module leaves it False.
        locModuloSistema = False

        Verifica_Parametros = 0

        ' Trim turns the Boolean comparison into the text "True" or "False", and CBool turns it
        ' back, so this test simply means "the command text is not empty".
        If Not CBool(Trim(loParametro = "")) Then
            If InStr(loParametro, "@") > 0 Then
                locParametro = Left(loParametro, InStr(loParametro, "@") - 1)
                loParametro = Mid(loParametro, InStr(loParametro, "@") + 1)
                If Not CBool(Trim(loParametro = "")) Then
                    If InStr(loParametro, "@") > 0 Then
                        locParametro1 = Left(loParametro, InStr(loParametro, "@") - 1)
                        loParametro = Mid(loParametro, InStr(loParametro, "@") + 1)
                        If Not CBool(Trim(loParametro = "")) Then
                            If InStr(loParametro, "@") > 0 Then
                                locEmpresa = Left(loParametro, InStr(loParametro, "@") - 1)
                                loParametro = Mid(loParametro, InStr(loParametro, "@") + 1)
                                ' The company code is stored globally before the module is
                                ' checked, so it stays set even if the function exits later with
                                ' 0.
                                glbCdEmpresa = locEmpresa
                                If Not CBool(Trim(loParametro = "")) Then
                                    If InStr(loParametro, "@") > 0 Then
                                        LocModulo = Left(loParametro, InStr(loParametro, "@") - 1)
                                        loParametro = Mid(loParametro, InStr(loParametro, "@") + 1)
                                        Select Case UCase(App6.EXEName)
                                            Case "GPED", "GPEDESC", "GPAB", "GPEDCAD", "GPEDMOV"
                                                Select Case LocModulo
                                                    Case "Escola - Gestão Pessoal",
                                                         "Secretaria - Gestão Pessoal",
                                                         "Gestão Pessoal - Cadastro",
                                                         "Gestão Pessoal - Movimento",
                                                         "Endereço"
                                                        GoTo EndVerifica_Parametro
                                                    Case Else
                                                        Exit Function
                                                End Select

                                            Case "GPJCB", "GPJEX", "GPJREL", "GPJIPR", "GPJAVA", "GPJREP", "GPJMAG", "GPJMC", "GPJRO"
                                                Select Case LocModulo
                                                    Case "Cesta Básica"
                                                        GoTo EndVerifica_Parametro
                                                    Case "Exporta Importa Dados"
                                                        GoTo EndVerifica_Parametro
                                                    Case "Relatório"
                                                        GoTo EndVerifica_Parametro
                                                    Case "IPREVILLE"
                                                        GoTo EndVerifica_Parametro
                                                    Case "Avaliação Desempenho"
                                                        GoTo EndVerifica_Parametro
                                                    Case "Requisição Pessoal"
                                                        GoTo EndVerifica_Parametro
                                                    Case "Magistério"
                                                        GoTo EndVerifica_Parametro
                                                    Case "Margem Consignável"
                                                        GoTo EndVerifica_Parametro
                                                    Case "Rotinas Anuais"
                                                        GoTo EndVerifica_Parametro
                                                    Case Else
                                                        Exit Function
                                                End Select
                                        End Select
                                        ' Set True here and cleared again in each branch below,
                                        ' except the large system-module list.
                                        locModuloSistema = True
                                        ' These modules are accepted but are not treated as system
                                        ' modules. Any module not named in this list ends the
                                        ' function with 0.
                                        Select Case LocModulo
                                            Case "Vale Transporte","Benefícios por Tempo Serviço",
                                                 "Tabelas","Lotação","Verbas","Entidade Externa",
                                                 "Pessoas/Contratos", "Cadastro Variável",
                                                 "Eventos","Cargos e Salários",
                                                 "Décimo Terceiro Salário","Folha de Pagamento",
                                                 "Férias","Movimento", "Rescisão",
                                                 "Rotinas Mensais","Rotinas Anuais",
                                                 "Rotinas PIS - PASEP","Integração Contábil",
                                                 "Integração Contábil Novo", "Líquido a Pagar",
                                                 "Gerador de Relatórios", "Provisão", "Ato Legal e Efetividade",
                                                 "Transferência", "PPP", "Registros SMT",
                                                 "Movimentação de Pessoal", "Customizado",
                                                "Formatador de Documentos", "Avaliação de Desempenho", "Margem Consignável", "Contracheque Web", "Registro de Concurso Público",
                                                "Plano de Saúde", "eSocial Adequação", "Portal do Servidor", "SIOPE"
                                                GoTo EndVerifica_Parametro

                                            Case "Específico"
                                                locModuloSistema = False
                                                GoTo EndVerifica_Parametro
                                            Case "Conversão"
                                                locModuloSistema = False
                                                GoTo EndVerifica_Parametro
                                            Case "Versão"
                                                locModuloSistema = False
                                                GoTo EndVerifica_Parametro
                                            Case "Tribunal Contas"
                                                locModuloSistema = False
                                                GoTo EndVerifica_Parametro
                                            Case "Fundo Previdência"
                                                locModuloSistema = False
                                                GoTo EndVerifica_Parametro
                                            Case Else
                                                locModuloSistema = False
                                                Exit Function
                                        End Select

EndVerifica_Parametro:

                                        ' With nothing after the module, no user lookup is made
                                        ' and the result stays 0.
                                        If Not CBool(Trim(loParametro = "")) Then
                                            ' The fifth part becomes the caption suffix only if
                                            ' another "@" follows it. Otherwise locParametro2
                                            ' stays empty and the whole remainder is parsed as
                                            ' menu and form.
                                            If InStr(loParametro, "@") > 0 Then
                                                locParametro2 = Left(loParametro, InStr(loParametro, "@") - 1)
                                                loParametro = Mid(loParametro, InStr(loParametro, "@") + 1)
                                            End If
                                            If Not CBool(Trim(loParametro = "")) Then
                                                If InStr(loParametro, "@") > 0 Then
                                                    ' The menu name is the text before the first "|".
                                                    ' The form name is everything after the next "@".
                                                    locMenu = Left(loParametro, InStr(loParametro, "|") - 1)
                                                    loParametro = Mid(loParametro, InStr(loParametro, "@") + 1)
                                                    locFormulario = loParametro
                                                Else
                                                    ' With no further "@", menu and form are cleared,
                                                    ' but loParametro keeps its text, so the lookup
                                                    ' below still runs.
                                                    locMenu = ""
                                                    locFormulario = ""
                                                End If

                                                If Not CBool(Trim(loParametro = "")) Then
                                                    ' With the example, the caption becomes "GP - Férias
                                                    ' (A)".
                                                    glbCaption = "GP - " & LocModulo & locParametro2
                                                    ' Names and password are trimmed, and
                                                    ' supDuplicaAspas is applied before each is placed
                                                    ' between double quotes in the query.
                                                    glbSQL = "SELECT TOP 1 CDUSUARIO FROM USUARIO WHERE NMUSUARIO =" & Chr(34) & supDuplicaAspas(Trim(locParametro)) & Chr(34) & " AND DSSENHA=" & Chr(34) & supDuplicaAspas(Trim(locParametro1)) & Chr(34)

                                                    ' The Not of the result is 0 only when
                                                    ' supCreateRecordset returns -1 (True), so the
                                                    ' lookup continues only on that value.
                                                    If (Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Retorno, glbPlataforma, AdoVerifica_Parametro)) = 0 Then

                                                        If Not AdoVerifica_Parametro.EOF Then
                                                            Verifica_Parametros = -1
                                                            ' Only a found row sets the user code and name. A
                                                            ' missing row leaves the function result at 0.
                                                            glbCdUsuario = AdoVerifica_Parametro!cdusuario.Value
                                                            glbnmUsuario = locParametro
                                                        End If
                                                        AdoVerifica_Parametro.Close()
                                                        ' The raw name and password are kept globally
                                                        ' whether or not the user was found, but only when
                                                        ' the recordset opened.
                                                        glbParametro = locParametro
                                                        glbParametro1 = locParametro1
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Function
    
    ''' <summary>
    ''' Returns "" unless the first SegurancaVerba row has inCalculoOk "N", and either its trimmed
    ''' dsSql or the selection's inOpcaoFiltragem differs from "M". So when both are "M", no pending
    ''' calculation is reported.
    ''' </summary>
    Public Function Verifica_Seguranca_Calculo(ByVal dadosSelecaoFuncionario As Seleciona) As String
        Dim AdoSegurancaCalculo As DAORecordset
        Verifica_Seguranca_Calculo = ""

        ' Errors are ignored from here on, so a failed field read or Close continues silently
        ' instead of raising.
        On Error Resume Next
        glbSQL = "Select * from SegurancaVerba"
        ' Any result other than -1 from supCreateRecordset ends the function with the empty
        ' result.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Retorno, glbPlataforma, AdoSegurancaCalculo)) <> 0 Then Exit Function

        If Not AdoSegurancaCalculo.EOF Then
            If AdoSegurancaCalculo!inCalculoOk.Value = "N" And (Trim(AdoSegurancaCalculo!dsSql.Value) <> "M" Or dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M") Then
                ' With a valid start date, seven fields are returned: type, habilitation sequence,
                ' calculation date, dsSql, start, end and option. Without one, only the first four
                ' are returned. Each field is followed by "@", so callers can split the result on
                ' "@".
                If IsDate6(AdoSegurancaCalculo!dtInicioCalculo.Value) Then
                    Verifica_Seguranca_Calculo = AdoSegurancaCalculo!tpCalculo.Value & "@" & AdoSegurancaCalculo!sqHabilitacao.Value & "@" & AdoSegurancaCalculo!dtCalculo.Value & "@" & AdoSegurancaCalculo!dsSql.Value & "@" & AdoSegurancaCalculo!dtInicioCalculo.Value & "@" & AdoSegurancaCalculo!dtFimCalculo.Value & "@" & AdoSegurancaCalculo!tpOpcaoCalculo.Value & "@"
                Else
                    Verifica_Seguranca_Calculo = AdoSegurancaCalculo!tpCalculo.Value & "@" & AdoSegurancaCalculo!sqHabilitacao.Value & "@" & AdoSegurancaCalculo!dtCalculo.Value & "@" & AdoSegurancaCalculo!dsSql.Value & "@"
                End If
            End If
        End If

        ' Closes the recordset on every path that reached here, including an empty table.
        AdoSegurancaCalculo.Close()
    End Function

End Module
