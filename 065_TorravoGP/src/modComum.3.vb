' Validates CPF numbers by their two check digits and reads single values from the GPG or company
' database. It also resolves which holiday calendar applies to an employee contract and branch,
' reads or sets the inAtualizaMatrizCalendario flag on InstalacaoGeral, and builds a work table of
' functional indicators. BuscaInstalacaoFeriado chains NumeroSQL and BuscaInformacaoTabela through
' a fixed fallback order. Every database step goes through supCreateRecordset with the shared glb
' connection globals. TabelaWorkIndicadorFuncional creates and drops temporary tables and hands
' the surviving table's name to its caller.
Option Strict Off
Option Explicit On

Imports System.Globalization
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Module modComum

    'Esta função valida o número do CPF, retornando TRUE ou FALSE
    Public Function ValidaCPF(ByVal parCPF As String) As Short

        'Declaração das variáveis locais
        Dim vrValCPF As Short
        ' vrValCPF holds each computed check digit; the function returns -1 only after both digits
        ' match, and every early Exit Function leaves the default 0 (invalid).
        Dim vrCPFAux As String
        Dim vrContDig As Short
        Dim vrContMult As Short
        Dim vrSoma As Decimal
        Dim vrResto As Decimal
        Dim vrResultado As Decimal

        Try
            vrCPFAux = ""

            'Retirando os brancos e colocando zeros à esquerda
            vrCPFAux = parCPF
            vrCPFAux = Trim(vrCPFAux)
            ' Padding to the eleven-digit pattern keeps the check digits at positions 10 and 11,
            ' which the two comparisons below read.
            vrCPFAux = Format6(vrCPFAux, "00000000000")


            'Executando o cálculo de validação para o primeiro dígito
            vrContDig = 1

            'Inicializando a variável soma em zero
            vrSoma = 0

            ' The weight is read as two characters at position (vrContMult - 1) * 2 + 1, so
            ' vrContMult 2 gives "10" and 10 gives "02": digits 1 to 9 get weights 10 down to 2.
            ' For 11144477735 the sum is 10+9+8+28+24+20+28+21+14 = 162.
            For vrContMult = 2 To 10

                'A variável soma vai ser somada conforme o valor das multiplicações
                vrSoma = vrSoma + (CDec(Mid("11100908070605040302", (vrContMult - 1) * 2 + 1, 2)) * CDec(Mid(vrCPFAux, vrContDig, 1)))

                vrContDig = vrContDig + 1
            Next vrContMult

            'Função Fix: Retorna a parte inteira do resultado gerado pela operação de divisão

            vrResultado = Fix(vrSoma / 11)

            'Resto
            'Multiplicando o inteiro do resultado por 11 para achar o seu valor exato e retirando deste 
            'a parte inteira do resultado

            vrResto = vrSoma - (vrResultado * 11)

            ' A remainder of 0 or 1 gives digit 0, otherwise 11 minus the remainder; 162 = 14 * 11
            ' + 8 gives 11 - 8 = 3, matching position 10 of 11144477735.
            If vrResto = 0 Or vrResto = 1 Then
                vrValCPF = 0
            Else
                vrValCPF = Convert.ToInt16(11 - vrResto)
            End If

            'Desvio na validação do CPF se o resultado for diferente do 1o. Dígito Verificador
            If vrValCPF <> CShort(Mid(vrCPFAux, 10, 1)) Then
                Exit Function
            End If

            'Executando o cálculo de validação para o segundo dígito
            vrContDig = 1

            'Inicializando a variável soma em zero
            vrSoma = 0

            ' Starting at 1 adds the weight 11, so digits 1 to 10 get weights 11 down to 2; for
            ' 11144477735 the sum is 204 = 18 * 11 + 6, giving 5, which matches position 11.
            For vrContMult = 1 To 10

                'A variável soma vai ser somada conforme o valor das multiplicações
                vrSoma = vrSoma + (CDec(Mid("11100908070605040302", (vrContMult - 1) * 2 + 1, 2)) * CDec(Mid(vrCPFAux, vrContDig, 1)))

                vrContDig = vrContDig + 1
            Next vrContMult

            'Função Fix: Retorna a parte inteira do resultado gerado pela operação de divisão

            vrResultado = Fix(vrSoma / 11)

            'Resto
            'Multiplicando o inteiro do resultado por 11 para achar o seu valor exato e retirando deste
            'a parte inteira do resultado

            vrResto = vrSoma - (vrResultado * 11)

            If vrResto = 0 Or vrResto = 1 Then
                vrValCPF = 0
            Else
                vrValCPF = Convert.ToInt16(11 - vrResto)
            End If

            'Desvio na validação do CPF se o resultado for diferente do 2o. Dígito Verificador
            If vrValCPF <> CShort(Mid(vrCPFAux, 11, 1)) Then
                Exit Function                        'CPF inválido
            End If

            ValidaCPF = -1                           'CPF válido

        Catch ex As Exception
            ' A non-digit character in the input makes CDec or CShort throw and lands here, so
            ' such a CPF is reported through the translated error message and treated as invalid.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            ValidaCPF = 0
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Returns one field of the first row matching parWhere, or "" when there is no row or
    ''' supCreateRecordset returns non-zero. "GPG" selects glbDatabase and its ODBC pair; any other
    ''' value selects the company database. All four arguments are concatenated as SQL text, so they
    ''' must already be valid fragments.
    ''' </summary>
    Public Function BuscaInformacaoTabela(ByVal parBancoDados As String, ByVal parTabela As String, ByVal parWhere As String, ByVal parCampo As String) As String

        Dim wSQL As String
        Dim varRsEntrada As DAORecordset = Nothing
        Dim vlRetorno As String

        wSQL = "SELECT " & parCampo & " FROM " & parTabela & " WITH(NOLOCK) "
        vlRetorno = ""

        If Trim(parWhere) <> "" Then
            wSQL = wSQL & " WHERE " & parWhere
        End If

        If supCreateRecordset(wSQL,
                              640,
                              If(parBancoDados = "GPG", glbDatabase, glbDataBaseEmpresa),
                              If(parBancoDados = "GPG", glbDataBaseODBC, glbDatabaseEmpresaODBC),
                              TipoRecordset.dbOpenSnapshot,
                              glbPlataforma,
                              varRsEntrada) = 0 Then

            ' Only the first row is read, so a WHERE clause matching several rows yields whichever
            ' row the database returns first.
            If varRsEntrada.EOF = False Then
                vlRetorno = varRsEntrada(parCampo).Value
            End If

            varRsEntrada.Close()

        End If

        BuscaInformacaoTabela = vlRetorno

    End Function
    ''' <summary>
    ''' Returns "code@branch" by trying Feriado with (branch, indicator), (0, indicator), (branch,
    ''' 0) and (0, 0) in that order, stopping at the first row found, and returning "0@0" when none
    ''' exists.
    ''' </summary>
    Public Function BuscaInstalacaoFeriado(ByVal parCdMatricula As String, ByVal parSqContrato As String, ByVal parcdFilial As String) As String

        Dim numIndicadorFeriado As Double
        Dim numCodigoFeriado As String
        Dim vlRetorno As String

        ' Val turns the looked-up sequence into a number; when it is 0, the two indicator-specific
        ' lookups below are skipped.
        numIndicadorFeriado = Val(supValorSQL("SELECT nrSequencia FROM IndicadorFuncionalFuncionario" &
                                              " WHERE cdMatricula = " & NumeroSQL(parCdMatricula) &
                                              " AND sqContrato = " & NumeroSQL(parSqContrato) &
                                              " AND cdIndicador IN (SELECT cdIndicadorFuncionalFeriado FROM InstalacaoGeral)",
                                              640, glbDatabaseEmpresaODBC, "nrSequencia", 0))

        numCodigoFeriado = ""

        If numIndicadorFeriado > 0 Then
            numCodigoFeriado = BuscaInformacaoTabela("GP", "Feriado", " cdFilial = " & NumeroSQL(parcdFilial) & " AND nrSequenciaIndicador = " & numIndicadorFeriado, "nrSequenciaIndicador")
            If Not String.IsNullOrEmpty(numCodigoFeriado) Then
                vlRetorno = numCodigoFeriado & "@" & parcdFilial
                Return vlRetorno
            End If
        End If

        If numIndicadorFeriado > 0 Then
            numCodigoFeriado = BuscaInformacaoTabela("GP", "Feriado", " cdFilial = 0 AND nrSequenciaIndicador = " & numIndicadorFeriado, "nrSequenciaIndicador")
            If Not String.IsNullOrEmpty(numCodigoFeriado) Then
                vlRetorno = numCodigoFeriado & "@0"
                Return vlRetorno
            End If
        End If

        ' The selected field is nrSequenciaIndicador, which this filter fixes at 0, so a hit here
        ' returns "0@" followed by the branch.
        numCodigoFeriado = BuscaInformacaoTabela("GP", "Feriado", " cdFilial = " & NumeroSQL(parcdFilial) & " AND nrSequenciaIndicador = 0", "nrSequenciaIndicador")

        If Not String.IsNullOrEmpty(numCodigoFeriado) Then
            vlRetorno = numCodigoFeriado & "@" & parcdFilial
        Else

            numCodigoFeriado = BuscaInformacaoTabela("GP", "Feriado", " cdFilial = 0 AND nrSequenciaIndicador = 0", "nrSequenciaIndicador")

            If Not String.IsNullOrEmpty(numCodigoFeriado) Then
                vlRetorno = numCodigoFeriado & "@0"
            Else
                vlRetorno = "0@0"
            End If
        End If

        BuscaInstalacaoFeriado = vlRetorno

    End Function

    ''' <summary>
    ''' Passing the value through Val keeps only its leading number and formats it with the
    ''' invariant culture, so "12abc" becomes "12" and "" becomes "0" before being placed in SQL.
    ''' </summary>
    Private Function NumeroSQL(ByVal parValor As String) As String
        Return Val(parValor).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' With PAtualiza true, writes PAtualizacao as given into the flag and returns 0 whatever the
    ''' update's outcome; otherwise returns the stored flag as a Short, or 0 when InstalacaoGeral
    ''' has no row.
    ''' </summary>
    Public Function AtualizaIndicadorMatrizCalendario(ByVal PAtualiza As Boolean, ByVal PAtualizacao As String) As Short

        If PAtualiza Then
            If supCreateRecordset("Update InstalacaoGeral set " &
                                  " inAtualizaMatrizCalendario = " & PAtualizacao _
                                  , 0, glbDataBaseEmpresa,
                                        glbDatabaseEmpresaODBC,
                                        TipoRecordset.dbOpentable,
                                        glbPlataforma) <> 0 Then

            End If
        Else
            ' No recordset argument is passed here, so the value is read from the shared
            ' glbSnapShot that supCreateRecordset leaves open, and it is closed again below.
            If supCreateRecordset(" Select inAtualizaMatrizCalendario from InstalacaoGeral", 0,
                                                                         glbDataBaseEmpresa,
                                                                         glbDatabaseEmpresaODBC,
                                                                         TipoRecordset.dbOpenSnapshot,
                                                                         glbPlataforma) = 0 Then
                If glbSnapShot.EOF = False Then
                    AtualizaIndicadorMatrizCalendario = CShort(glbSnapShot("inAtualizaMatrizCalendario").Value)
                End If
                glbSnapShot.Close()

            End If

        End If

    End Function

    ''' <summary>
    ''' Returns the name of a new work table holding the generated movements of every indicator in
    ''' PIndicadores, or Nothing when any step fails; the caller owns that table afterwards.
    ''' </summary>
    Public Function TabelaWorkIndicadorFuncional(ByVal PTabelaFuncionario As String, _
                                                 ByVal PIndicadores As String, _
                                                 ByVal PData As String)

        Dim wTabelaIndicador1 As String = ""
        ' The name comes from Timer6 formatted to six digits; if that table already exists, an "E"
        ' suffix is appended once without checking again.
        Dim wTabelaIndicador As String = "WorkIndicadorX" & Format6(Timer6(), "000000")
        Dim wIndicadorAtivo As Short
        Dim wRestoIndicador As String = ""

        If TabelaExiste(wTabelaIndicador, glbDatabaseEmpresaODBC) Then
            wTabelaIndicador = "WorkIndicadorX" & Format6(Timer6(), "000000") & "E"
        End If

        wRestoIndicador = PIndicadores

        ' SELECT INTO copies the five key columns of HistoricoIndicadorFuncional into the new
        ' table, and the TOP 1 with the cdMatricula = -1 filter limits what is copied.
        If supCreateRecordset("Select Top 1 cdMatricula,sqContrato,CdPessoa,cdIndicador,nrSequencia into " & wTabelaIndicador & " " &
                              " from HistoricoIndicadorFuncional WITH(NOLOCK) where cdMatricula = -1", 0, glbDataBaseEmpresa,
                                                                              glbDatabaseEmpresaODBC,
                                                                              TipoRecordset.dbOpentable,
                                                                              glbPlataforma) = 0 Then

            ' A failure to create the index is ignored and the build continues without it.
            If supCreateRecordset("Create Index KEY_" & wTabelaIndicador & " on " & wTabelaIndicador & "(cdMatricula,sqContrato,cdPessoa,cdIndicador,nrSequencia)", 640, glbDataBaseEmpresa,
                                                                              glbDatabaseEmpresaODBC,
                                                                              TipoRecordset.dbOpentable,
                                                                              glbPlataforma) <> 0 Then

            End If

            Do While True

                If wRestoIndicador = "" Then
                    Exit Do
                End If

                ' PIndicadores is read as codes each followed by a comma, so "3,7," yields 3 and
                ' then 7 before the remainder becomes "" and the loop ends.
                wIndicadorAtivo = Mid(wRestoIndicador, 1, InStr(wRestoIndicador, ",") - 1)
                wRestoIndicador = Mid(wRestoIndicador, InStr(wRestoIndicador, ",") + 1, Len6(wRestoIndicador))

                wTabelaIndicador1 = "WorkIndicadorY" & Format6(Timer6(), "000000")

                ' Both sides are formatted year first, so string order matches month order. An
                ' earlier month regenerates the whole month, from day 1 to the day before the
                ' first of the next month; otherwise only the current cut period is generated.
                If Format6(PData, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then

                    'Gera o mês completo - os funcionários foram todos demitidos
                    'Gera Históricos com data retroativa ao último dia do mês
                    If GeraMovimentoIndicador("", wTabelaIndicador1, "Funcionario", wIndicadorAtivo, True, "01/" & Format6(PData, "mm/yyyy"), DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(PData, "mm/yyyy")))) <> 0 Then
                        ' Leaving here skips the assignment at the end, so the caller receives
                        ' Nothing and the partially filled work table stays in place.
                        Exit Function
                    End If

                Else

                    'Gera o período de corte - pois alguns funcionários tem férias ou outra pendência
                    If GeraMovimentoIndicador("", wTabelaIndicador1, "Funcionario", wIndicadorAtivo, False, "", "") <> 0 Then
                        Exit Function
                    End If

                End If

                ' Only rows of the current indicator are appended from the temporary Y table.
                If supCreateRecordset("Insert Into " & wTabelaIndicador & " " &
                                      "Select *" &
                                      " from " & wTabelaIndicador1 & " where cdIndicador = " & wIndicadorAtivo, 0,
                                                                                             glbDataBaseEmpresa,
                                                                                             glbDatabaseEmpresaODBC,
                                                                                             TipoRecordset.dbOpentable,
                                                                                             glbPlataforma) <> 0 Then
                    GoTo SAIR
                End If

                ' Dropping the Y table in every pass lets the next pass create a table with a
                ' fresh Timer6-based name.
                If supCreateRecordset("Drop Table " & wTabelaIndicador1, 0,
                                                                         glbDataBaseEmpresa,
                                                                         glbDatabaseEmpresaODBC,
                                                                         TipoRecordset.dbOpentable,
                                                                         glbPlataforma) = 0 Then
                Else
                    GoTo SAIR
                End If

            Loop

        Else

            GoTo SAIR

        End If

        ' Reached only after the whole indicator list has been consumed without errors.
        TabelaWorkIndicadorFuncional = wTabelaIndicador

SAIR:

    End Function


End Module
