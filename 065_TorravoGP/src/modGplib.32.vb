' Helpers for payroll screens and calculations: they format phone numbers, field masks and numeric
' values, look up holidays and financial-record amounts, and check whether locations used by
' employees, financial records or external payment entities are covered by an organizational
' chart's Lotacao rows. Most lookups build SQL text by concatenation and run it through
' supCreateRecordset. When no recordset variable is passed, that call leaves its rows in the
' shared glbSnapShot, which callers read and then close. Some methods also overwrite the shared
' glbSQL. funOrganogramaPrincipalCadastrado depends on funIntegridadeLocal, and EditaFaixaSalarial
' hands its work to a clsGPLIB instance.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports GARMETIX.GP.Calculo
Imports GARMETIX.GP.Utils
Imports VBLibrary
Imports VBLibrary.Legacy.Support
Imports SULibrary

Partial Public Module modGPLIB

    '-------------------------------------------------------------------------
    'FUNÇÃO : EditaFaixaSalarial
    '
    'OBJETIVO: Esta função tem como objetivo montar a faixa salarial de acordo com
    '          a parametrização da Tabela Estrutura Salarial
    '
    'PARÂMETROS: PEstruturaSalarial: Estrutura Salarial que compõe a Estrutura de
    '             Cargos de um servidor
    '            PFaixaSalarial : Nome da Faixa Salarial
    '
    'RETORNO: TEXTO
    '
    Public Function EditaFaixaSalarial(ByVal PEstruturaSalarial As Short, ByVal PFaixaSalarial As String) As String

        ' A fresh clsGPLIB is built on every call, so it keeps no state between calls.
        Dim clsGPLIB As New clsGPLIB
        ' The company database must be assigned before EditaFaixaSalarial is called, because the
        ' class method needs it to read the salary structure.
        clsGPLIB.DataBaseEmpresa = modComum.glbDatabaseEmpresaODBC
        EditaFaixaSalarial = clsGPLIB.EditaFaixaSalarial(PEstruturaSalarial, PFaixaSalarial)

    End Function

    ''' <summary>
    ''' Formats a phone or fax number held as digits only. Ten digits get a three-digit area code
    ''' and a 3-4 split, and eleven digits get a 4-4 split. For example, "41912345678" becomes
    ''' "(041)9123-4567" under the mask "(000)0000-0000".
    ''' </summary>
    Public Function EditaTelefoneFax(ByVal parTelefone As String) As String

        Dim Telefone As String
        Telefone = ""

        ' Val returns 0 for empty or non-numeric text. In that case the result is never assigned,
        ' so the caller receives Nothing rather than an empty string.
        If Val(parTelefone) <> 0 Then

            Telefone = parTelefone
            If VB6Methods.Len6(Telefone) = 10 Then
                Telefone = VB6Methods.Format6(Telefone, "(000)000-0000", 0, 0)
            ElseIf VB6Methods.Len6(Telefone) = 11 Then
                Telefone = VB6Methods.Format6(Telefone, "(000)0000-0000", 0, 0)
            Else
                ' For any other length the user is warned, but the digits are still returned
                ' unformatted below.
                SULibrary.modSULIB.supSMsgBox("Formato telefone deverá ser (000)0000-0000 ou (000)000-0000.", 48)
            End If

            EditaTelefoneFax = Telefone

        End If

    End Function

    'Verifica se na data da competência existe Feriado
    Public Function Feriado(ByVal PFil, ByVal PData)

        ' The result stays False when the query fails as well as when no holiday row matches.
        Feriado = False

        ' The date is written as a #mm/dd/yyyy# literal so that the database reads month and day
        ' in a fixed order, whatever the regional settings. Val turns a non-numeric branch code
        ' into 0.
        glbSQL = "Select * from Feriado where CdFilial = " & Val(CStr(PFil)) & " and dtFeriado = #" & _
        VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) = SQLrcNoError Then

            ' Any matching row counts as a holiday, so the number of matches makes no difference.
            If glbSnapShot.EOF = False Then
                Feriado = True
            End If

            glbSnapShot.Close()

        End If

    End Function

    '------------------------------------------------------------------------------------------------------------------------
    'FUNÇÃO...............: FunBuscaValorFicha
    'PARÂMETROS...........: PTipoValor  - Tipo de valor da ficha financeira conforme descrição abaixo:
    '                                       VI - Valor Integral
    '                                       VM - Valor Mensal
    '                                       QI - Quantidade Integral
    '                                       QM - Quantidade Mensal
    '                                       HI - Quantidade de horas Integral
    '                                       HM - Quantidade de hora Mensal
    '                                       BC - Valor Base de cálculo
    '                                       VX - Valor Auxiliar
    '
    '                       pcdMatricula
    '                       pSqContrato
    '                       PData      - Data de competência no formato ("mm/dd/yyyy")
    '                       PtpCalculo - Tipo de cálculo (1-Adiantamento, 2-Folha, 3-13 Salário ou 4-Ferias
    '                       PsqHabilitacao - Código da Habilitação ou 0 (zero) caso contrário
    '
    '------------------------------------------------------------------------------------------------------------------------
    Public Function FunBuscaValorFicha(ByVal PTipoValor As String, ByVal pcdMatricula As String, ByVal pSqContrato As String, ByVal PData As String, ByVal PtpCalculo As String, ByVal PsqHabilitacao As Object, ByVal PVerba As String) As Double
        ' Returns one numeric column from the first FichaFinanceira row that matches the employee,
        ' contract, competence date, calculation type and pay item (verba). PTipoValor chooses
        ' which column is read.
        Dim SQL As String
        SQL = Space(0)

        FunBuscaValorFicha = 0

        ' With Resume Next in force, a failed statement is skipped and the function returns
        ' whatever value it already holds, usually 0.
        On Error Resume Next

        SQL = "Select vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, vlAuxiliar, qtHorasMensal, qtHorasIntegral "   'Bloco 1
        SQL = SQL & " FROM FichaFinanceira"                                                                                    'Bloco 2
        SQL = SQL & " Where (cdMatricula = " & Val(pcdMatricula)                                                               'Bloco 3
        SQL = SQL & "   and  sqContrato = " & Val(pSqContrato) & ")"                                                           'Bloco 4
        SQL = SQL & "   and  dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"                         'Bloco 5
        ' A zero PsqHabilitacao leaves the habilitation out of the filter, so rows for any
        ' habilitation can match. A non-zero value narrows the match to that habilitation.
        If PsqHabilitacao = 0 Then
            SQL = SQL & "   and (tpCalculo = " & Val(PtpCalculo) & ")"                                                       'Bloco 6
        Else
            SQL = SQL & "   and (tpCalculo = " & Val(PtpCalculo) & " and sqHabilitacao = " & Val(CStr(PsqHabilitacao)) & ")" 'Bloco 6
        End If
        SQL = SQL & "   and cdVerba = " & Val(PVerba)                                                                          'Bloco 7

        ' On query failure the function returns 0 straight away.
        If supCreateRecordset(SQL, &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
            Exit Function

        Else

            If Not glbSnapShot.EOF Then

                ' A PTipoValor not listed here leaves the result at 0, even when a row exists. For
                ' example, "VM" returns vlMensal and "BC" returns vlBaseCalculo.
                Select Case PTipoValor
                    Case "VI" : FunBuscaValorFicha = glbSnapShot("vlIntegral").Value
                    Case "VM" : FunBuscaValorFicha = glbSnapShot("vlMensal").Value
                    Case "QI" : FunBuscaValorFicha = glbSnapShot("qtIntegral").Value
                    Case "QM" : FunBuscaValorFicha = glbSnapShot("QtMensal").Value
                    Case "HI" : FunBuscaValorFicha = glbSnapShot("qtHorasIntegral").Value
                    Case "HM" : FunBuscaValorFicha = glbSnapShot("qtHorasMensal").Value
                    Case "BC" : FunBuscaValorFicha = glbSnapShot("vlBaseCalculo").Value
                    Case "VX" : FunBuscaValorFicha = glbSnapShot("vlAuxiliar").Value
                End Select

            End If

        End If

        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Computes a modulo-11 check digit through supCalculaDigitoModulo11 and passes pDeveDarErro
    ''' through unchanged.
    ''' </summary>
    Public Function funCalculoDigito(ByVal pNumero As Object, ByVal pDeveDarErro As Short) As Short

        ' When the current company's nrInscricao equals this fixed value, only the rightmost five
        ' characters of the number take part. For example, "1234567" is checked as "34567".
        If BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "nrInscricao", "") = "76002641000147" Then
            funCalculoDigito = supCalculaDigitoModulo11(Right(pNumero, 5), pDeveDarErro)
        Else
            funCalculoDigito = supCalculaDigitoModulo11(pNumero, pDeveDarErro)
        End If

    End Function

    'Funçao que implementa o texto da mascara a ser utilizado para formatação de
    'ficha do funcionário.
    '
    Public Function funFormataCampo(ByVal pvlTamanhoCampo As Short, ByVal pvlDecimaisCampo As Short, ByVal pMascaraCampo As String) As String
        Dim vllTexDecimais As Short
        Dim vlMascara As String

        vlMascara = ""
        ' The decimal part uses its digits plus one place for the separator. For example, size 8
        ' with 2 decimals reserves 3 places and leaves 5 integer nines, which gives "99999,99".
        vllTexDecimais = If(pvlDecimaisCampo > 0, pvlDecimaisCampo + 1, 0)
        vlMascara = VB6Methods.String6(pvlTamanhoCampo - vllTexDecimais, "9")

        If pvlDecimaisCampo > 0 Then
            vlMascara = vlMascara & "," & VB6Methods.String6(pvlDecimaisCampo, "9")
        End If

        ' For fields longer than 15 places, the nines are taken as a number and reduced by 10
        ' before formatting. Val stops at the comma, so only the integer nines count.
        If pvlTamanhoCampo > 15 Then
            funFormataCampo = VB6Methods.Format6(Val(vlMascara) - 10, pMascaraCampo, 0, 0)

        Else
            ' For a "CPF" mask the sample text is formatted with itself as the pattern instead of
            ' with the word CPF.
            If UCase(pMascaraCampo) = "CPF" Then
                funFormataCampo = VB6Methods.Format6(vlMascara, vlMascara, 0, 0)
            Else
                funFormataCampo = VB6Methods.Format6(vlMascara, pMascaraCampo, 0, 0)
            End If
        End If
    End Function

    ''' <summary>
    ''' Formats a value with four decimals and then cuts the text to PCasas decimal places,
    ''' truncating rather than rounding.
    ''' </summary>
    Public Function funFormataValor(ByVal PVal As Object, ByVal PCasas As Integer) As String
        Dim vlTexto As String
        vlTexto = VB6Methods.Format6(PVal, "#,##0.0000", 0, 0)
        ' The cut depends on a comma in the formatted text. For example, "1.234,5678" with PCasas
        ' 2 keeps "1.234,56". With no comma, InStr gives 0 and only the first PCasas characters
        ' remain.
        funFormataValor = Mid(vlTexto, 1, InStr(vlTexto, ",") + PCasas)
    End Function

    'Verifica se o organograma é principal (Funções ou Cargos )
    Public Function funOrganogramaPrincipal(ByVal POrganograma As String) As Short

        ' Returns a Short. The True assigned below is stored as -1 and False as 0, so callers get
        ' -1 when some Empresa row points to this chart and 0 otherwise or on query failure.
        funOrganogramaPrincipal = 0

        glbSQL = "SELECT * FROM empresa where cdOrganograma = " & Val(POrganograma)

        If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) = SQLrcNoError Then

            If Not glbSnapShot.EOF Then
                funOrganogramaPrincipal = True
            Else
                funOrganogramaPrincipal = False
            End If

            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when funIntegridadeLocal reports a hit for the principal chart in the given usage,
    ''' and -1 when it does not.
    ''' </summary>
    Public Function funOrganogramaPrincipalCadastrado(ByVal parLocalUtilizadoEm As Short) As Short

        If funIntegridadeLocal(glbcdOrganogramaPrincipal, parLocalUtilizadoEm) Then
            funOrganogramaPrincipalCadastrado = 0
        Else
            funOrganogramaPrincipalCadastrado = -1
        End If

    End Function

    ''' <summary>
    ''' Returns True when the checks for the chosen usage find locations, used by employees,
    ''' financial-record headers or external payment entities, that the chart's Lotacao rows do not
    ''' cover. For financial records it also returns, in parLocais, a comma-separated list of work
    ''' locations that have no Local row.
    ''' </summary>
    Public Function funIntegridadeLocal(ByVal POrganograma As Object, ByVal parLocalUtilizaEm As Short, Optional ByRef parLocais As String = "",
                                        Optional ByVal parOrganogramaPrincipal As Boolean = False) As Boolean
        Dim AUX As String
        Dim aux2 As String
        Dim rsFuncionario As DAORecordset

        Dim rsOrganograma As DAORecordset

        Dim sql As String

        sql = ""
        AUX = ""
        aux2 = ""
        ' parLocais is cleared first, so callers never see a list left over from an earlier call.
        parLocais = ""

        ' Any active error handler is turned off, so database errors here reach the caller.
        On Error GoTo 0

        ' Unless the caller states that this is the principal chart, the chart must exist and
        ' either link all locations or be referenced by an Empresa row. Otherwise the function
        ' returns False without running any check.
        If Not parOrganogramaPrincipal Then

            sql = "Select * from Organograma, Empresa"
            sql = sql & " WHERE Organograma.cdOrganograma = " & Val(CStr(POrganograma))
            sql = sql & " and (inVincularTodosLocais = -1 or Empresa.cdOrganograma = " & Val(CStr(POrganograma)) & ")"

            If supCreateRecordset(sql, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) = SQLrcError Then Exit Function

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Exit Function
            Else
                glbSnapShot.Close()
            End If
        End If
        Select Case parLocalUtilizaEm
            Case LOCAL_FUNCIONARIO
                ' The list starts with "0" so that the IN clause built below is never empty, even
                ' when the query returns no rows.
                aux2 = "0"


                ' Collects active locations that are not lotated to this chart: plain locations
                ' with no destination, plus destination codes that are not lotated either.
                ' COALESCE turns null codes into 0.
                sql = " SELECT DISTINCT CdLocal FROM ("
                sql = sql & " SELECT COALESCE(cdlocal,0) AS cdLocal "
                sql = sql & " FROM Local"
                sql = sql & " where  (cdLocal not in ( SELECT cdLocal from lotacao WHERE cdOrganograma = " & Val(CStr(POrganograma)) & "  ) "
                sql = sql & " and cdLocalDestino = 0 and dtDesativacaoLocal is null)"
                sql = sql & " Union"
                sql = sql & " SELECT COALESCE(cdLocaldestino,0) as cdlocal"
                sql = sql & " FROM Local"
                sql = sql & " where (cdLocalDestino not in ( SELECT cdLocal from lotacao WHERE cdOrganograma = " & Val(CStr(POrganograma)) & " and cdLocalDestino > 0 ) "
                sql = sql & " and dtDesativacaoLocal is null ) "
                sql = sql & " ) as cdlocal "


                ' This query runs into its own recordset, so glbSnapShot is not disturbed while
                ' the list is built.
                If supCreateRecordset(sql, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma, rsOrganograma) <> SQLrcNoError Then Exit Function

                Do Until rsOrganograma.EOF
                    If aux2 <> "" Then
                        aux2 = aux2 & ", "
                    End If
                    aux2 = aux2 & Val(rsOrganograma("cdlocal").Value)
                    rsOrganograma.MoveNext()
                Loop

                rsOrganograma.Close()

                ' The location query text is kept in sql so it can be nested as a subquery in the
                ' Lotacao check below.
                sql = " SELECT DISTINCT CdLocal FROM Funcionario WHERE cdlocal IN"
                sql = sql & " (" & aux2 & " )"

                If supCreateRecordset(sql, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
                    Exit Function
                Else

                    If Not glbSnapShot.EOF Then
                        ' A hit is reported only when employees sit in those locations and none of
                        ' those locations has a Lotacao row for this chart.
                        If supCreateRecordset("SELECT * FROM lotacao" & " where cdOrganograma = " & Val(CStr(POrganograma)) & " and cdlocal  in ( " & sql & " )", SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then Exit Function

                        If glbSnapShot.EOF Then
                            funIntegridadeLocal = True
                        End If

                    End If
                End If

                glbSnapShot.Close()


                ' Finds transfer locations in HistoricoLotacao whose local code is not lotated to
                ' this chart by a row with TpTransferencia other than 'E'.
                sql = "SELECT cdLocal, dsLocal, cdLocalDestino"
                sql = sql & "    From"
                sql = sql & "  (SELECT distinct cdLocal,"
                sql = sql & "         dsLocal,"
                sql = sql & "         local.cdLocalDestino,"
                sql = sql & "         HistoricoLotacao.tpTransferencia"
                sql = sql & "  FROM   HistoricoLotacao,"
                sql = sql & "         Local"
                sql = sql & "  Where cdLocalTransf > 0"
                sql = sql & "         AND Local.cdLocalDestino = cdLocalTransf"
                sql = sql & "         AND Local.cdLocalDestino > 0) AS TTEMP"
                sql = sql & "  WHERE  TTEMP.cdLocal NOT IN (SELECT cdLocal"
                sql = sql & "                                 From Lotacao"
                sql = sql & "                                Where cdlocal > 0"
                sql = sql & "                                    AND cdOrganograma = " & Val(CStr(POrganograma))
                sql = sql & "                                    AND TpTransferencia <> 'E' )"
                sql = sql & "  GROUP  BY cdLocal,"
                sql = sql & "            dsLocal,"
                sql = sql & "            cdLocalDestino"

                If supCreateRecordset(sql, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then Exit Function

                ' Each such row's destination location is checked separately against this chart's
                ' Lotacao. When the destination has no row, its local code is added to AUX, and a
                ' non-empty AUX makes the function return True at the end.
                Do Until glbSnapShot.EOF
                    sql = "SELECT * FROM lotacao"
                    sql = sql & " where cdOrganograma = " & Val(CStr(POrganograma))
                    sql = sql & " and cdlocal =  " & glbSnapShot("cdLocalDestino").Value

                    If supCreateRecordset(sql, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma, rsFuncionario) <> SQLrcNoError Then Exit Function

                    If rsFuncionario.EOF Then
                        AUX = AUX & glbSnapShot("cdlocal").Value & ","
                        rsFuncionario.Close()
                    Else
                        rsFuncionario.Close()
                    End If
                    glbSnapShot.MoveNext()

                Loop

                glbSnapShot.Close()
            ' For financial records, each query below can set the result to True on its own. Later
            ' queries never reset it to False, so the result is True if any check finds rows.
            Case LOCAL_FICHAFINANCEIRA
                'funcionário Lotação
                glbSQL = "SELECT DISTINCT CDLOCALTRABALHO FROM FichaFinanceiraHeader  ffh"
                glbSQL = glbSQL & " INNER JOIN LOCAL ON (ffh.cdLocalTrabalho = LOCAL.cdLocal)"
                glbSQL = glbSQL & " WHERE cdLocalTrabalho NOT IN ("
                glbSQL = glbSQL & "         SELECT cdLocal FROM LOTACAO WHERE cdOrganograma = " & Val(CStr(POrganograma)) & " )"
                glbSQL = glbSQL & " AND LOCAL.cdLocalDestino = 0"
                glbSQL = glbSQL & " ORDER BY cdLocalTrabalho"

                If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
                    Exit Function
                Else

                    If Not glbSnapShot.EOF Then
                        funIntegridadeLocal = True
                    End If

                End If

                glbSnapShot.Close()

                ' Runs the same check for the pay-slip location column.
                glbSQL = "SELECT DISTINCT CDLOCALCONTRACHEQUE FROM FichaFinanceiraHeader  ffh"
                glbSQL = glbSQL & " INNER JOIN LOCAL ON (ffh.CDLOCALCONTRACHEQUE = LOCAL.cdLocal)"
                glbSQL = glbSQL & " WHERE CDLOCALCONTRACHEQUE NOT IN ("
                glbSQL = glbSQL & "         SELECT cdLocal FROM LOTACAO WHERE cdOrganograma = " & Val(CStr(POrganograma)) & " )"
                glbSQL = glbSQL & " AND LOCAL.cdLocalDestino = 0"
                glbSQL = glbSQL & " ORDER BY CDLOCALCONTRACHEQUE"

                If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
                    Exit Function
                Else

                    If Not glbSnapShot.EOF Then
                        funIntegridadeLocal = True
                    End If

                End If

                glbSnapShot.Close()

                'funcionário Lotação
                glbSQL = "SELECT DISTINCT CDLOCALTRABALHO FROM FichaFinanceiraHeader  FFH"
                glbSQL = glbSQL & " WHERE cdLocalTrabalho NOT IN ("
                glbSQL = glbSQL & "         SELECT cdLocal FROM LOCAL )"
                glbSQL = glbSQL & " AND FFH.CDLOCALTRABALHO <> -1"
                glbSQL = glbSQL & " ORDER BY cdLocalTrabalho"

                If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
                    Exit Function
                Else

                    If Not glbSnapShot.EOF Then

                        funIntegridadeLocal = True
                        parLocais = ""


                        Do Until glbSnapShot.EOF

                            If parLocais <> "" Then
                                parLocais = parLocais + ", "
                            End If

                            parLocais = parLocais & glbSnapShot("cdlocaltrabalho").Value
                            glbSnapShot.MoveNext()
                        Loop

                    End If
                End If

                glbSnapShot.Close()

                'funcionário Lotação
                glbSQL = "SELECT DISTINCT CDLOCALCONTRACHEQUE FROM FichaFinanceiraHeader  FFH"
                glbSQL = glbSQL & " WHERE CDLOCALCONTRACHEQUE NOT IN ("
                glbSQL = glbSQL & "         SELECT cdLocal FROM LOCAL )"
                glbSQL = glbSQL & " AND FFH.CDLOCALCONTRACHEQUE <> -1"

                If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
                    Exit Function
                Else

                    If Not glbSnapShot.EOF Then
                        funIntegridadeLocal = True
                    End If

                End If

                glbSnapShot.Close()

                'funcionário de Lotação Destino Destino
                glbSQL = "SELECT DISTINCT CDLOCALTRABALHO FROM FichaFinanceiraHeader  FFH"
                glbSQL = glbSQL & " INNER JOIN LOCAL ON (ffh.cdLocalTrabalho = LOCAL.cdLocalDestino)"
                glbSQL = glbSQL & " WHERE cdLocalTrabalho NOT IN ("
                glbSQL = glbSQL & "         SELECT cdLocal FROM LOTACAO WHERE cdOrganograma = " & Val(CStr(POrganograma)) & " )"
                glbSQL = glbSQL & " AND FFH.CDLOCALTRABALHO <> -1"
                glbSQL = glbSQL & " ORDER BY cdLocalTrabalho"

                If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
                    Exit Function
                Else

                    If Not glbSnapShot.EOF Then
                        funIntegridadeLocal = True
                    End If

                End If

                glbSnapShot.Close()


                ' Runs the same destination check for the pay-slip location column.
                glbSQL = "SELECT DISTINCT CDLOCALCONTRACHEQUE FROM FichaFinanceiraHeader  FFH"
                glbSQL = glbSQL & " INNER JOIN LOCAL ON (ffh.CDLOCALCONTRACHEQUE = LOCAL.cdLocalDestino)"
                glbSQL = glbSQL & " WHERE CDLOCALCONTRACHEQUE NOT IN ("
                glbSQL = glbSQL & "         SELECT cdLocal FROM LOTACAO WHERE cdOrganograma = " & Val(CStr(POrganograma)) & " )"
                glbSQL = glbSQL & " AND FFH.CDLOCALCONTRACHEQUE <> -1"
                glbSQL = glbSQL & " ORDER BY CDLOCALCONTRACHEQUE"

                If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
                    Exit Function
                Else

                    If Not glbSnapShot.EOF Then
                        funIntegridadeLocal = True
                    End If

                End If

                glbSnapShot.Close()

            Case LOCAL_ENTIDADEEXTERNAPAGAMENTO

                ' For external payment entities, checks their locations that have no destination
                ' and are not lotated to this chart.
                glbSQL = "SELECT DISTINCT EEP.cdlocal  FROM ENTIDADEEXTERNAPAGAMENTO EEP"
                glbSQL = glbSQL & " INNER JOIN LOCAL ON (EEP.cdLocal = LOCAL.cdLocal)"
                glbSQL = glbSQL & " WHERE EEP.cdLocal NOT IN ("
                glbSQL = glbSQL & "         SELECT cdLocal FROM LOTACAO WHERE cdOrganograma = " & Val(CStr(POrganograma)) & " )"
                glbSQL = glbSQL & " AND LOCAL.cdLocalDestino = 0"
                glbSQL = glbSQL & " ORDER BY EEP.cdLocal"

                If supCreateRecordset(glbSQL, SQL_DB2, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQLrsOpenForwardOnly, glbPlataforma) <> SQLrcNoError Then
                    Exit Function
                Else

                    If Not glbSnapShot.EOF Then
                        funIntegridadeLocal = True
                    End If

                End If

        End Select


        ' AUX is filled only by the employee branch, so this sets the result only for that usage.
        If AUX <> "" Then
            funIntegridadeLocal = True
        End If

    End Function

End Module
