' Helper routines for the financial module. The lookups turn a code (creditor, program, function,
' managing unit, application code, expense object) into its description, other routines check
' Brazilian CPF/CNPJ check digits and handle combo boxes, and funConsultaTabela launches the
' generic table lookup. Most lookups build SQL text and run it through supCreateRecordset, which
' returns 0 on success. They then read either the shared glbSnapShot recordset or a recordset
' passed in, and close it before returning. A lookup that finds nothing returns an empty string
' and, when asked, shows a message. funConsultaTabela fills the shared lookup globals from a table
' name, uses TorravoCP.glbWhere and then clears it. The critique-report path goes through
' funRelatorioCritica, which either builds up a message or calls
' funInsereRegistrosCategoriaEconomicaRelatorioCritica to copy rows into a per-user TMPCriticaCEFR
' table.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VisualBasic6_Support
Imports TorravoCP = Torravo.CP.modConstantesGerais
Imports TorravoCPModuloGeral = Torravo.CP.modFuncoesGerais
Imports GARMETIX.Financeira.Utils


Module modFinanceiro

    ''' <summary>
    ''' Returns the creditor name for a code, scoped by managing unit. It returns an empty string
    ''' when the query fails or no row matches. When more than one row matches, it shows a message
    ''' if parMensagem is set, and otherwise returns the warning text itself in place of a name.
    ''' </summary>
    Public Function funBuscaFornecedor(parcdFornecedor As Integer, parcdUG As Integer, parMensagem As Boolean) As String

        Dim dsFornecedor As String = ""
        ' Padded to four digits so it can be compared as text with glbCdUgCriacao; e.g. 5 becomes
        ' "0005", and Val turns it back into 5 for the numeric tests.
        Dim lclcdUnidadeGestora As String = Format6(parcdUG, "0000", 0, 0)
        Dim lclSQL As String = ""

        ' 9999 and 9998 are kept as they are because they select special filters below. Any other
        ' unit whose funBuscaIdFormaContabilizacaoUG result is 1 is redirected to the creation
        ' unit, so the search runs against that unit's creditors.
        If Val(lclcdUnidadeGestora) <> 9999 And Val(lclcdUnidadeGestora) <> 9998 And lclcdUnidadeGestora <> TorravoCP.glbCdUgCriacao Then

            If funBuscaIdFormaContabilizacaoUG(CInt(parcdUG)) = 1 Then
                lclcdUnidadeGestora = TorravoCP.glbCdUgCriacao
            End If

        End If

        lclSQL = "SELECT nmFornecedor FROM Fornecedor "

        ' Only the 9998 case needs the second table in the FROM list, for the join added further
        ' down.
        If Val(lclcdUnidadeGestora) = 9998 Then lclSQL = lclSQL & ", QueryUnidadeGestora "

        lclSQL = lclSQL & " WHERE cdFornecedor = " _
                & Val(parcdFornecedor)

        ' 9998 joins each creditor to its unit in QueryUnidadeGestora and keeps institution types
        ' 1, 2 and 7. 9999 adds no unit filter at all. Any other value restricts the search to
        ' that single unit.
        If Val(lclcdUnidadeGestora) = 9998 Then

            lclSQL = lclSQL & " AND Fornecedor.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "

            lclSQL = lclSQL & " AND idTipoInstituicao IN (1,2,7) "

        ElseIf Val(lclcdUnidadeGestora) <> 9999 Then

            lclSQL = lclSQL & " AND Fornecedor.cdUnidadeGestora = " & Val(lclcdUnidadeGestora)

        End If

        ' Called without a recordset argument, so the result is read from the shared glbSnapShot,
        ' which must be closed on every branch before another query reuses it.
        If supCreateRecordset(lclSQL, 0, TorravoCP.glbDatabaseCP, TorravoCP.glbDataBaseCPODBC, TipoRecordset.snapshot, glbPlataforma) = 0 Then

            If glbSnapShot.EOF Then

                If parMensagem Then
                    supSMsgBox("Credor não cadastrado!", MsgBoxStyle.Exclamation)
                End If

                glbSnapShot.Close()

            Else

                ' A code that matches more than one row (possible with 9998 or 9999) is treated as
                ' ambiguous, and no name is returned.
                If glbSnapShot.RecordCount > 1 Then
                    If parMensagem Then
                        supSMsgBox("Existe mais de um credor com esta codificação!", MsgBoxStyle.Exclamation)
                    Else
                        dsFornecedor = "Existe mais de um credor com esta codificação"
                    End If
                Else
                    dsFornecedor = glbSnapShot("nmFornecedor").Value
                End If

                glbSnapShot.Close()

            End If

        End If

        funBuscaFornecedor = dsFornecedor

    End Function

    ''' <summary>
    ''' Checks the two CPF check digits (mod 11) and returns -1 when both match and 0 otherwise.
    ''' Input is trimmed and zero-padded to 11 digits first. Example: for 11144477735, the first sum
    ''' is 162 and 162 mod 11 = 8, so the digit is 11 - 8 = 3; the second sum is 204 and 204 mod 11
    ''' = 6, so the digit is 5. Both match, so the result is -1.
    ''' </summary>
    Public Function fugValidaCpf(ByVal parCPF As String) As Short
        Dim lclRetorno As Short
        Dim lclContador As Short = 1
        Dim lclMult As Short = 2
        ' Nothing on a Decimal gives 0, so the running sum starts empty.
        Dim lclSomaTotal As Decimal = Nothing
        Dim lclQuociente As Decimal
        Dim lclResto As Decimal
        Dim lclVarCGCCPF As String = parCPF

        fugValidaCpf = 0
        lclVarCGCCPF = Trim$(lclVarCGCCPF)
        lclVarCGCCPF = Format6(lclVarCGCCPF, "00000000000", 0, 0)
        Do While lclContador < 10
            ' Each weight is a two-character slice of the weight string at position (lclMult - 1)
            ' * 2 + 1. With lclMult running 2 to 10 it reads 10, 09 … 02 against digits 1 to 9.
            lclSomaTotal = lclSomaTotal + (CDec(Mid$("11100908070605040302",
                                                (((lclMult - 1) * 2) + 1), 2)) * CDec(Mid$(lclVarCGCCPF, lclContador, 1)))
            lclContador = lclContador + 1
            lclMult = lclMult + 1
        Loop
        ' Fix plus the subtraction gives the remainder of the sum divided by 11.
        lclQuociente = Fix(lclSomaTotal / 11)
        lclResto = lclSomaTotal - (lclQuociente * 11)
        ' A remainder of 0 or 1 gives check digit 0; otherwise the digit is 11 minus the
        ' remainder.
        If lclResto = 0 Or lclResto = 1 Then
            lclRetorno = 0
        Else
            lclRetorno = CShort(11 - lclResto)
        End If
        ' The second digit is only computed when the first one matches, so a wrong tenth digit
        ' returns 0 at once.
        If lclRetorno = CShort(Mid$(lclVarCGCCPF, 10, 1)) Then
            lclContador = 1
            lclSomaTotal = Nothing
            ' Starting lclMult at 1 adds weight 11 at the front, giving weights 11 down to 2 over
            ' digits 1 to 10, which include the check digit just verified.
            lclMult = 1
            Do While lclContador < 11
                lclSomaTotal = lclSomaTotal + (CDec(Mid$("11100908070605040302",
                                                    (((lclMult - 1) * 2) + 1), 2)) * CDec(Mid$(lclVarCGCCPF, lclContador, 1)))
                lclContador = lclContador + 1
                lclMult = lclMult + 1
            Loop
            lclQuociente = Fix(lclSomaTotal / 11)
            lclResto = lclSomaTotal - (lclQuociente * 11)
            If lclResto = 0 Or lclResto = 1 Then
                lclRetorno = 0
            Else
                lclRetorno = CShort(11 - lclResto)
            End If
            If lclRetorno = CShort(Mid$(lclVarCGCCPF, 11, 1)) Then
                fugValidaCpf = -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Checks the two CNPJ check digits after zero-padding to 14 digits, and returns -1 when both
    ''' match and 0 otherwise. Example: for 11222333000181, the first sum is 102 and 102 mod 11 = 3,
    ''' so the digit is 8; the second sum is 120 and 120 mod 11 = 10, so the digit is 1. Both match,
    ''' so the result is -1.
    ''' </summary>
    Public Function fugValidaCgc(ByVal parCGC As String) As Short

        Dim lclRetorno As Short
        Dim lclContador As Short = 1
        Dim lclMult As Short = 2
        Dim lclQuociente As Decimal
        Dim lclResto As Decimal

        Dim lclVarCGCCPF As String = Format6(parCGC, "00000000000000", 0, 0)
        Dim lclSomaTotal As Decimal = Nothing
        fugValidaCgc = 0
        Do While lclContador < 13
            ' Starting lclMult at 2 skips the leading 6 of the weight string, so digits 1 to 12
            ' get weights 5,4,3,2,9,8,7,6,5,4,3,2.
            lclSomaTotal = lclSomaTotal + (CDec(Mid$("6543298765432", lclMult, 1)) * CDec(Mid$(lclVarCGCCPF, lclContador, 1)))
            lclContador = lclContador + 1
            lclMult = lclMult + 1
        Loop

        lclQuociente = Fix(lclSomaTotal / 11)
        lclResto = lclSomaTotal - (lclQuociente * 11)
        If lclResto = 0 Or lclResto = 1 Then
            lclRetorno = 0
        Else
            lclRetorno = CShort(11 - lclResto)
        End If
        ' The 13th digit must match before the second pass runs; otherwise the result stays 0.
        If lclRetorno = CShort(Mid$(lclVarCGCCPF, 13, 1)) Then
            lclContador = 1
            lclSomaTotal = Nothing
            ' Restarting at 1 uses the full weight string 6,5,4,3,2,9,8,7,6,5,4,3,2 over digits 1
            ' to 13.
            lclMult = 1
            Do While lclContador < 14
                lclSomaTotal = lclSomaTotal + (CDec(Mid$("6543298765432", lclMult, 1)) * CDec(Mid$(lclVarCGCCPF, lclContador, 1)))
                lclContador = lclContador + 1
                lclMult = lclMult + 1
            Loop

            lclQuociente = Fix(lclSomaTotal / 11)
            lclResto = lclSomaTotal - (lclQuociente * 11)
            If lclResto = 0 Or lclResto = 1 Then
                lclRetorno = 0
            Else
                lclRetorno = CShort(11 - lclResto)
            End If
            If lclRetorno = CShort(Mid$(lclVarCGCCPF, 14, 1)) Then
                fugValidaCgc = -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Maps 1 to 12 to the Portuguese month name. Any other number matches no case, so the function
    ''' returns Nothing.
    ''' </summary>
    Public Function fugNomeMes(NrMes As Short) As String

        Select Case NrMes
            Case 1
                fugNomeMes = "Janeiro"
            Case 2
                fugNomeMes = "Fevereiro"
            Case 3
                fugNomeMes = "Março"
            Case 4
                fugNomeMes = "Abril"
            Case 5
                fugNomeMes = "Maio"
            Case 6
                fugNomeMes = "Junho"
            Case 7
                fugNomeMes = "Julho"
            Case 8
                fugNomeMes = "Agosto"
            Case 9
                fugNomeMes = "Setembro"
            Case 10
                fugNomeMes = "Outubro"
            Case 11
                fugNomeMes = "Novembro"
            Case 12
                fugNomeMes = "Dezembro"
        End Select

    End Function

    ''' <summary>
    ''' Reads idFormaContabilizacao for a managing unit from the movement database, and returns 0
    ''' when the query fails or the unit does not exist.
    ''' </summary>
    Public Function fugBuscaIdFormaContabilizacaoUG(parcdUnidadeGestora As Integer) As Short
        Dim lclSQL As String = ""

        lclSQL = "SELECT idFormaContabilizacao FROM UnidadeGestora "

        fugBuscaIdFormaContabilizacaoUG = 0

        ' Nothing is passed in the DAO database slot, so only the ODBC connection is supplied for
        ' this query.
        If supCreateRecordset(lclSQL &
                              " WHERE cdUnidadeGestora = " & parcdUnidadeGestora,
                              0, Nothing, TorravoCP.glbDatabaseMvtoODBC,
                              TipoRecordset.snapshot, glbPlataforma) = 0 Then

            If Not (glbSnapShot.EOF) Then

                fugBuscaIdFormaContabilizacaoUG = glbSnapShot("idFormaContabilizacao").Value

            End If

            glbSnapShot.Close()

        End If
    End Function

    Public Function funIncluiLogCompleto(parFuncao As String, ParServico As String) As Boolean

        funIncluiLogCompleto = True

    End Function

    ''' <summary>
    ''' Adds parQuantidade (1 by default) to the caller's variable in place, through ByRef.
    ''' </summary>
    Public Sub Inc(ByRef parVariavel As Integer, Optional parQuantidade As Integer = 1)

        parVariavel = parVariavel + parQuantidade

    End Sub

    ''' <summary>
    ''' The arguments come in the opposite order to InStr: it searches str for strFind,
    ''' case-sensitive, and returns the 1-based position or 0 when absent.
    ''' </summary>
    Public Function StrPos(strFind As String, str As String) As Integer

        StrPos = InStr(1, str, strFind, vbBinaryCompare)

    End Function

    ''' <summary>
    ''' Moves focus back to a control only when it is enabled, visible and every container between
    ''' it and its parent form is enabled. Late binding on Object means any control with these
    ''' properties is accepted.
    ''' </summary>
    Public Sub subVoltaCampo(parCampo As Object)

        Dim lclContainer As Object = Nothing
        Dim lclEnable As Boolean

        If Not parCampo Is Nothing Then
            ' A disabled control is left alone; the empty Then branch does nothing.
            If Not (parCampo.Enabled) Then
            Else
                lclEnable = True

                lclContainer = parCampo.Container

                ' Walks outward through the Container chain and stops at the first disabled
                ' container, because focus cannot go to a control inside one.
                While lclContainer IsNot parCampo.Parent

                    lclEnable = lclContainer.Enabled

                    If Not lclEnable Then

                        Exit While

                    End If

                    lclContainer = lclContainer.Container

                End While

                If lclEnable And parCampo.Visible Then
                    supVoltaCampo(parCampo)
                End If
            End If
        End If

    End Sub

    'bloco de funçoes e procedimentos que foram movidos do arquivo frmDefault.vb para dar manutençao
    Public Sub funConsultaTabela(parTabela As String)

        ' Holds the department caption query only; the other cases never open it.
        Dim rs As DAORecordset

        ' On any platform other than 1 the database name is blanked, so the lookup relies on
        ' glbConnect alone.
        If glbPlataforma <> 1 Then
            glbNomeDatabase = ""
        End If

        ' Each case fills the shared lookup settings: connection, title, table, search fields,
        ' returned column, SQL, headers and column widths. TorravoCP.glbWhere is spliced in
        ' differently per case, so callers must format it to match the case they use.
        Select Case parTabela

            Case "FonteRecurso"

                glbConnect = TorravoCP.glbDataBaseCPODBC.Connect
                glbTituloConsulta = "Fonte de Recursos"
                glbNomeTabela = "FonteRecurso"
                glbCampo = "cdFonteRecurso @dsFonteRecurso"
                glbRetorno = "cdFonteRecurso"
                glbSQL = "Select cdFonteRecurso, dsFonteRecurso from FonteRecurso "

                ' Here glbWhere is appended as it is, so it must carry its own WHERE if it filters
                ' anything. The check just below looks for "Where" to decide between WHERE and
                ' AND.
                If TorravoCP.glbWhere <> "" Then
                    glbSQL += TorravoCP.glbWhere
                End If

                ' With AUDESP from 2007 on, only source codes 1–7 and 91–97 are offered.
                If TorravoCP.glbUsaAudesp And TorravoCP.glbExercicio >= 2007 Then

                    If InStr(1, glbSQL, "Where", vbTextCompare) <= 0 Then
                        glbSQL += " WHERE "
                    Else
                        glbSQL += " AND "
                    End If

                    glbSQL += " (cdFonteRecurso BETWEEN 1 and 7 "
                    glbSQL += " OR cdFonteRecurso BETWEEN 91 and 97) "

                End If

                glbSQL += "Order by dsFonteRecurso"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "8 46"

            Case "CodigoAplicacao"

                glbConnect = TorravoCP.glbDatabaseMvtoODBC.Connect

                If TorravoCP.glbUsaAudesp Then
                    glbTituloConsulta = "Código de Aplicação"
                Else
                    glbTituloConsulta = "Detalhamento da Fonte de Recursos"
                End If

                glbNomeTabela = "CodigoAplicacao"

                ' With AUDESP the list also shows idAplicacao and is opened further down through
                ' supConsultaTabela2 in place of sugConsultaTabela.
                If TorravoCP.glbUsaAudesp Then

                    glbCampo = "cdAplicacao idAplicacao nmAplicacao"
                    glbRetorno = "cdAplicacao"
                    glbSQL = "SELECT cdAplicacao, idAplicacao, nmAplicacao "
                    glbSQL += "FROM CodigoAplicacao "
                    ' In this case glbWhere is a bare condition; the code adds WHERE in front of
                    ' it.
                    If TorravoCP.glbWhere <> "" Then
                        glbSQL = glbSQL &
                                 "WHERE " &
                                 TorravoCP.glbWhere & " "
                    End If
                    glbSQL += "ORDER BY cdAplicacao"
                    glbNomeColunas = "[Código] [Tipo] [Descrição]"
                    glbTamanhoColunas = "10 4 52"

                Else

                    glbCampo = "cdAplicacao nmAplicacao"
                    glbRetorno = "cdAplicacao"
                    glbSQL = "SELECT cdAplicacao, nmAplicacao "
                    glbSQL += "FROM CodigoAplicacao "
                    If TorravoCP.glbWhere <> "" Then
                        glbSQL = glbSQL &
                                 "WHERE " &
                                 TorravoCP.glbWhere & " "
                    End If
                    glbSQL += "ORDER BY cdAplicacao"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "7 52"

                End If

            Case "Fornecedor"

                glbConnect = TorravoCP.glbDataBaseCPODBC.Connect
                glbTituloConsulta = "Credor"
                glbNomeTabela = "Fornecedor"
                glbCampo = "cdUnidadeGestora cdFornecedor @nmFornecedor Tipo Numero "
                glbRetorno = "cdFornecedor"
                glbSQL = "Select Fornecedor.cdUnidadeGestora, nmFornecedor, cdFornecedor, "
                ' Tipo turns IdTipoFornecedor into a short label: 1 is CPF, 2 is CNPJ, 3 is CTPS,
                ' 4 is RG, 6 is Id.Int, 7 is PF.Est, above 13 is Insc.G., and anything else is
                ' Outros.
                glbSQL += "IIF(IdTipoFornecedor = 1,'CPF',IIF(IdTipoFornecedor = 2,'CNPJ',IIF(IdTipoFornecedor = 3,'CTPS',IIF(IdTipoFornecedor = 4,'RG',IIF(IdTipoFornecedor = 6, 'Id.Int',IIF(IdTipoFornecedor = 7,'PF.Est', IIF(idTipoFornecedor > 13, 'Insc.G.','Outros'))))))) AS Tipo, "
                ' Numero formats the document by type. A CPF is zero-padded to 11 digits and
                ' masked, so 12345678901 becomes 123.456.789-01. A CNPJ is padded to 14 digits as
                ' 00.000.000/0000-00. Types 3, 4 and above 13 show nrInscricaoEstadual. A zero
                ' number shows a blank, and anything else shows the unpadded number.
                glbSQL += "CAST(CASE WHEN IdTipoFornecedor = 1 THEN "
                glbSQL += "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'),1,3) + '.' + "
                glbSQL += "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 4,3) + '.' + "
                glbSQL += "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 7,3) + '-' + "
                glbSQL += "SUBSTRING(REPLACE(str(nrCGCCPF,11,0),' ', '0'), 10,2) "
                glbSQL += "ELSE CASE WHEN IdTipoFornecedor = 2 THEN "
                glbSQL += "SUBSTRING(REPLACE(str(nrCGCCPF,14,0),' ', '0'),1,2) + '.' + "
                glbSQL += "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 3,3) + '.' + "
                glbSQL += "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 6,3) + '/' + "
                glbSQL += "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 9,4) + '-' + "
                glbSQL += "SUBSTRing(REPLACE(str(nrCGCCPF,14,0),' ', '0'), 13,2)"
                glbSQL += "ELSE CASE WHEN IdTipoFornecedor = 3 THEN nrInscricaoEstadual "
                glbSQL += "ELSE CASE WHEN IdTipoFornecedor = 4 THEN nrInscricaoEstadual "
                glbSQL += "ELSE CASE WHEN IdTipoFornecedor > 13 THEN nrInscricaoEstadual "
                glbSQL += "ELSE CASE WHEN nrCGCCPF = 0 THEN ' ' "
                glbSQL += "ELSE REPLACE ( str ( nrCGCCPF , 14 , 0 ) , ' ' , '' ) "
                glbSQL += "END END END END END END AS Varchar(50)) As Numero "
                glbSQL += " FROM Fornecedor "

                If TorravoCP.glbWhere <> "" Then
                    glbSQL = glbSQL &
                             " WHERE " &
                             TorravoCP.glbWhere & " "
                End If

                ' The name condition goes after any filter from glbWhere, so the test for " WHERE
                ' " picks AND or WHERE. It ends with the same @ marker that glbCampo puts before
                ' nmFornecedor.
                If InStr(glbSQL, " WHERE ") > 0 Then
                    glbSQL += " AND NmFornecedor @"
                Else
                    glbSQL += " WHERE NmFornecedor @"
                End If

                glbSQL += " ORDER BY NmFornecedor"
                glbNomeColunas = "[UG] [Código] [Nome] [Docto.] [Número]"
                glbTamanhoColunas = "4 7 55 7 15"

            Case "Funcao"

                glbConnect = TorravoCP.glbDataBaseCPODBC.Connect
                glbTituloConsulta = "Função"
                glbNomeTabela = "Funcao"
                glbCampo = "cdFuncao @dsFuncao"
                glbNomeColunas = "[Código] [Nome]"
                glbTamanhoColunas = "7 50"
                glbRetorno = "cdFuncao"
                glbSQL = "SELECT * FROM Funcao "
                ' Function, Programa and Subprograma lists are all restricted to the current
                ' glbPortaria42 setting. The titles and the search field for Programa and
                ' Subprograma change with it.
                glbSQL = glbSQL &
                         "WHERE idPortaria42 = " &
                         TorravoCP.glbPortaria42
                glbSQL = glbSQL & " Order By cdFuncao"

            Case "Programa"

                glbConnect = TorravoCP.glbDataBaseCPODBC.Connect

                If TorravoCP.glbPortaria42 = 1 Then
                    glbTituloConsulta = "Programa"
                Else
                    glbTituloConsulta = "Subfunção"
                End If

                glbNomeTabela = "Programa"

                If TorravoCP.glbPortaria42 = 1 Then
                    glbCampo = "@cdPrograma dsPrograma"
                Else
                    glbCampo = "cdPrograma @dsPrograma"
                End If

                glbNomeColunas = "[Código] [Nome]"
                glbTamanhoColunas = "7 50"
                glbRetorno = "cdPrograma"
                glbSQL = "SELECT * FROM Programa "
                glbSQL = glbSQL &
                         "WHERE idPortaria42 = " &
                          TorravoCP.glbPortaria42
                glbSQL = glbSQL & " Order By cdPrograma"

            Case "Subprograma"

                glbConnect = TorravoCP.glbDataBaseCPODBC.Connect

                If TorravoCP.glbPortaria42 = 1 Then
                    glbTituloConsulta = "Subprograma"
                Else
                    glbTituloConsulta = "Programa"
                End If

                glbNomeTabela = "Subprograma"
                glbCampo = "cdSubprograma @dsSubprograma"
                glbNomeColunas = "[Código] [Nome]"
                glbTamanhoColunas = "7 50"
                glbRetorno = "cdSubprograma"
                glbSQL = "SELECT * FROM Subprograma "
                glbSQL = glbSQL & "WHERE idPortaria42 = " & TorravoCP.glbPortaria42
                glbSQL = glbSQL & " Order By cdSubprograma"

            Case "Banco"

                glbConnect = TorravoCP.glbDataBaseCPODBC.Connect
                glbTituloConsulta = "Banco"
                glbNomeTabela = "Banco"
                glbCampo = "cdBanco @nmBanco"
                glbRetorno = "cdBanco"
                glbSQL = "Select nmBanco, cdBanco from Banco order by nmBanco"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "7 40 "

            Case "Agencia"

                glbConnect = TorravoCP.glbDataBaseCPODBC.Connect
                glbNomeDatabase = ""
                glbTituloConsulta = "Agência"
                glbNomeTabela = "Agencia"
                glbRetorno = "cdAgencia"
                glbCampo = "@cdAgencia nmAgencia"
                ' "where 1=1" lets glbWhere be appended directly, so here it must begin with AND
                ' when used.
                glbSQL = "Select distinct cdAgencia, nmAgencia From Agencia where 1=1 "
                glbSQL += TorravoCP.glbWhere
                glbSQL += " Order by cdAgencia"
                glbNomeColunas = "[Agência] [Descrição]"
                glbTamanhoColunas = "10 50"

            Case "Orgao"

                glbConnect = TorravoCP.glbDatabaseMvtoODBC.Connect
                glbTituloConsulta = "Órgão"
                glbNomeTabela = "OrgaoUnidade"
                glbNomeColunas = "[Código] [Unidade] [Nome]"
                glbCampo = "@OrgaoUnidade.cdOrgao OrgaoUnidade.cdUnidade OrgaoUnidade.dsOrgaoUnidade"
                glbTamanhoColunas = "7 8 50"
                glbRetorno = "cdOrgao"
                ' The LEFT JOIN against the denied-permission table, combined with "cdOrgao Is
                ' Null", drops every organ denied to the current user. Unit 0 rows are the
                ' organ-level entries.
                glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.dsOrgaoUnidade "
                glbSQL = glbSQL & "FROM orgaoUnidade LEFT JOIN " &
                          TorravoCP.glbNomePermissaoNegadaOrgao
                glbSQL = glbSQL & " ON (orgaoUnidade.cdunidade = " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdunidade"
                glbSQL = glbSQL & " AND orgaoUnidade.cdOrgao = " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdOrgao"
                glbSQL = glbSQL & " AND " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdusuario = " & glbCdUsuario & ")"
                glbSQL = glbSQL & " WHERE " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
                glbSQL = glbSQL & " AND orgaoUnidade.cdunidade = 0"
                glbSQL += TorravoCP.glbWhere
                glbSQL = glbSQL & " ORDER BY OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade"

            Case "Unidade"

                glbConnect = TorravoCP.glbDatabaseMvtoODBC.Connect
                glbTituloConsulta = "Unidade"
                glbNomeTabela = "OrgaoUnidade"
                glbCampo = "OrgaoUnidade.cdOrgao OrgaoUnidade.cdUnidade @OrgaoUnidade.dsOrgaoUnidade"
                glbNomeColunas = "[Órgão] [Unidade] [Nome]"
                glbTamanhoColunas = "7 8 40"
                glbRetorno = "cdUnidade"
                glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.dsOrgaoUnidade "
                glbSQL = glbSQL & "FROM orgaoUnidade LEFT JOIN " & TorravoCP.glbNomePermissaoNegadaOrgao & " "
                glbSQL = glbSQL & "ON (orgaoUnidade.cdunidade = " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdunidade "
                glbSQL = glbSQL & "AND orgaoUnidade.cdOrgao = " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdOrgao "
                glbSQL = glbSQL & "AND " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdusuario = " & glbCdUsuario & ") "
                glbSQL = glbSQL & "WHERE " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null "
                ' In this case glbWhere holds the organ code rather than SQL; Val turns it into
                ' the number used in the filter, and an empty value becomes 0.
                glbSQL = glbSQL & "AND orgaoUnidade.cdOrgao = " & Val(TorravoCP.glbWhere) & " "
                glbSQL += "AND orgaoUnidade.cdunidade > 0 "
                glbSQL += "AND orgaoUnidade.cdDepartamento = 0 "
                glbSQL += "ORDER BY OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.dsOrgaoUnidade"

            Case "Departamento"

                glbConnect = TorravoCP.glbDatabaseMvtoODBC.Connect

                glbTituloConsulta = "Departamento"

                If TorravoCP.glbUsaDepartamento Then
                    ' If the caption query fails, the pointer is reset and the sub leaves before
                    ' the lookup runs and before glbWhere is cleared.
                    If supCreateRecordset("SELECT dsDepartamento FROM ParametrosOrcamento", 0, TorravoCP.glbDatabaseMvto, TorravoCP.glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, rs) Then
                        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    If Not (rs.EOF) Then
                        glbTituloConsulta = Trim(rs("dsDepartamento").Value)
                    End If
                    rs.Close()
                End If

                glbNomeTabela = "OrgaoUnidade"
                glbCampo = "OrgaoUnidade.cdOrgao OrgaoUnidade.cdUnidade OrgaoUnidade.cdDepartamento @OrgaoUnidade.dsOrgaoUnidade"
                ' The department header is the text before the first period of
                ' glbDesCabDepartamento, so that value is expected to contain a period.
                glbNomeColunas = "[Órgão] [Unidade] [" & Left$(TorravoCP.glbDesCabDepartamento.Value, InStr(1, TorravoCP.glbDesCabDepartamento.Value, ".") - 1) & "] [Nome]"
                glbTamanhoColunas = "7 8 13 70"
                glbRetorno = "cdDepartamento"
                glbSQL = "SELECT OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.cdDepartamento, OrgaoUnidade.dsOrgaoUnidade"
                glbSQL = glbSQL & " FROM OrgaoUnidade LEFT JOIN " & TorravoCP.glbNomePermissaoNegadaOrgao
                glbSQL = glbSQL & " ON (OrgaoUnidade.cdunidade = " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdunidade"
                glbSQL = glbSQL & " AND OrgaoUnidade.cdOrgao = " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdOrgao"
                glbSQL = glbSQL & " AND " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdusuario = " & glbCdUsuario & ")"
                glbSQL = glbSQL & " WHERE " & TorravoCP.glbNomePermissaoNegadaOrgao & ".cdOrgao Is Null"
                glbSQL += " AND OrgaoUnidade.cdDepartamento > 0 "
                glbSQL += TorravoCP.glbWhere
                glbSQL += " ORDER BY OrgaoUnidade.cdOrgao, OrgaoUnidade.cdUnidade, OrgaoUnidade.cdDepartamento, OrgaoUnidade.dsOrgaoUnidade"

        End Select

        ' The final SQL is also published to SuporteVB6.VariavelSQL.
        glbGenericas.SuporteVB6.VariavelSQL = glbSQL

        If parTabela = "CodigoAplicacao" And TorravoCP.glbUsaAudesp Then
            supConsultaTabela2("", glbSQL, 8000, Nothing)
        Else
            TorravoCPModuloGeral.sugConsultaTabela(glbSQL)
        End If

        ' glbWhere is cleared after each lookup, so callers set it right before calling and a
        ' filter never carries over to the next lookup.
        TorravoCP.glbWhere = ""

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Returns the program description for the code under the current glbPortaria42, or an empty
    ''' string when it is missing or the query fails. The message is shown only when parMensagem is
    ''' set.
    ''' </summary>
    Public Function funBuscaPrograma(parcdPrograma As Short, parMensagem As Boolean) As String

        Dim lclSQL As String = "SELECT dsPrograma FROM Programa "
        Dim dsPrograma As String = ""

        If supCreateRecordset(lclSQL &
                              " WHERE cdPrograma = " &
                              parcdPrograma &
                              " AND idPortaria42 = " &
                              TorravoCP.glbPortaria42,
                              0, TorravoCP.glbDatabaseCP,
                              TorravoCP.glbDataBaseCPODBC, TipoRecordset.snapshot, glbPlataforma) = 0 Then


            If glbSnapShot.EOF Then

                If parMensagem Then
                    supSMsgBox("M1501 - Programa não cadastrado!", MsgBoxStyle.Exclamation)
                End If

                glbSnapShot.Close()

            Else

                dsPrograma = glbSnapShot("dsPrograma").Value
                glbSnapShot.Close()

            End If

        End If

        funBuscaPrograma = dsPrograma

    End Function

    ''' <summary>
    ''' Same pattern as funBuscaPrograma for the Funcao table, also filtered by glbPortaria42.
    ''' </summary>
    Public Function funBuscaFuncao(parcdFuncao As Short, parMensagem As Boolean) As String

        Dim lclSQL As String = "SELECT dsFuncao FROM Funcao "
        Dim dsFuncao As String = ""

        If supCreateRecordset(lclSQL &
                              " WHERE cdFuncao = " &
                              parcdFuncao &
                              " AND idPortaria42 = " &
                              TorravoCP.glbPortaria42, 0,
                              TorravoCP.glbDatabaseCP,
                              TorravoCP.glbDataBaseCPODBC, TipoRecordset.snapshot, glbPlataforma) = 0 Then

            If glbSnapShot.EOF Then

                If parMensagem Then
                    supSMsgBox("M2623 - Função não cadastrada!", MsgBoxStyle.Exclamation)
                End If

                glbSnapShot.Close()

            Else

                dsFuncao = glbSnapShot("dsFuncao").Value
                glbSnapShot.Close()

            End If

        End If

        funBuscaFuncao = dsFuncao

    End Function

    ''' <summary>
    ''' Returns nmAplicacao for an application code. paridAplicacao is used as a filter only when it
    ''' is 0 or more, and a non-blank parQuery is added as an extra AND condition.
    ''' </summary>
    Public Function funRetornaDsCodigoAplicacao(parcdAplicacao As Integer,
                                                Optional parMensagem As Boolean = False,
                                                Optional paridAplicacao As Short = -1,
                                                Optional parQuery As String = "") As String

        Dim lclSQL As String = ""
        Dim lclTitulo As String = ""
        Dim rs As DAORecordset

        Try

            lclTitulo = ""

            lclSQL = "SELECT nmAplicacao FROM CodigoAplicacao"

            lclSQL = lclSQL & " WHERE cdAplicacao = " & Val(parcdAplicacao)
            If paridAplicacao >= 0 Then
                lclSQL = lclSQL & " AND IDAplicacao = " & Val(paridAplicacao)
            End If
            If Len6(Trim(parQuery)) > 0 Then
                lclSQL = lclSQL & " AND " & parQuery
            End If

            If supCreateRecordset(lclSQL,
                                  0, TorravoCP.glbDatabaseMvto,
                                  TorravoCP.glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, rs) = 0 Then

                If rs.EOF Then

                    If parMensagem Then
                        ' On a miss, a second call with the code alone and no messages tells a
                        ' code that exists but fails the extra filters ("não pode ser usado") from
                        ' one that does not exist ("não cadastrado").
                        If funRetornaDsCodigoAplicacao(parcdAplicacao) <> "" Then
                            ' The wording follows glbidUtilizaAplicacao: application code or
                            ' funding-source detail.
                            If TorravoCP.glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.CodigoAplicacao Then
                                supSMsgBox("Código de Aplicação não pode ser usado!", MsgBoxStyle.Exclamation)
                            Else
                                supSMsgBox("Detalhamento da Fonte de Recursos não pode ser usado!", MsgBoxStyle.Exclamation)
                            End If
                        Else
                            If TorravoCP.glbidUtilizaAplicacao = GARMETIX.Financeira.Dominio.enuidAplicacao.CodigoAplicacao Then
                                supSMsgBox("Código de Aplicação não cadastrado!", MsgBoxStyle.Exclamation)
                            Else
                                supSMsgBox("Detalhamento da Fonte de Recursos não cadastrado!", MsgBoxStyle.Exclamation)
                            End If
                        End If
                    End If

                    rs.Close()

                Else

                    lclTitulo = rs("nmAplicacao").Value
                    rs.Close()

                End If

            End If

            funRetornaDsCodigoAplicacao = lclTitulo

        Catch ex As Exception
            lclTitulo = ""
        End Try

    End Function

    Public Function funRetornaNivel(parCategoria As String, parnrNivel As Short) As Double

        funRetornaNivel = FuncoesMascaraNaturezas.fugRetornaValorNivelNatureza(parCategoria, parnrNivel)

    End Function

    ''' <summary>
    ''' Returns True when the user may not use the organ, and shows the matching message. When
    ''' TorravoCP.glbAcessaUnicoOrgao is 0, organ 99 is refused outright and other organs are
    ''' checked against the denied-permission table. When it is 99 there is no restriction. Any
    ''' other value allows that single organ only.
    ''' </summary>
    Public Function funVerificaPermissaoNegadaOrgao(parOrgao As Short) As Boolean

        Dim rs As DAORecordset

        funVerificaPermissaoNegadaOrgao = False

        If TorravoCP.glbAcessaUnicoOrgao = 0 Then

            If parOrgao = 99 Then

                supSMsgBox(" M1313 - Usuário não tem acesso a todos os Órgãos!", MsgBoxStyle.Information)

                funVerificaPermissaoNegadaOrgao = True

            Else

                ' Writes into the shared glbSQL, so any SQL a caller left there is overwritten.
                glbSQL = "SELECT * FROM " & TorravoCP.glbNomePermissaoNegadaOrgao
                glbSQL = glbSQL & " WHERE cdUsuario = " & glbCdUsuario
                glbSQL = glbSQL & " AND cdOrgao = " & parOrgao
                ' Only organ-level denials (unit 0) are checked here.
                glbSQL += " AND cdunidade = 0 "

                ' If the permission query fails, sugRollback is called and the function returns
                ' False, so the organ is not refused.
                If supCreateRecordset(glbSQL,
                                      0,
                                      TorravoCP.glbDatabaseMvto,
                                      TorravoCP.glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, rs) Then

                    TorravoCPModuloGeral.sugRollback()

                Else
                    If Not rs.EOF Then
                        supSMsgBox("M1314 - Usuário sem acesso ao Órgão!", MsgBoxStyle.Exclamation)
                        rs.Close()
                        funVerificaPermissaoNegadaOrgao = True
                    Else
                        rs.Close()
                    End If

                End If
            End If
        Else

            If TorravoCP.glbAcessaUnicoOrgao <> 99 Then

                If parOrgao <> TorravoCP.glbAcessaUnicoOrgao Then

                    supSMsgBox("M1314 - Usuário sem acesso ao Órgão!", MsgBoxStyle.Exclamation)
                    funVerificaPermissaoNegadaOrgao = True

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Reads rows from the named table and inserts one row per record into TMPCriticaCEFR plus the
    ''' user code. It returns False on the first failed query or insert, or on any exception, and
    ''' rows inserted before that remain. pardsTabela is ByRef: the PPA and LDO names are replaced
    ''' by a descriptive title that the caller sees afterwards.
    ''' </summary>
    Public Function funInsereRegistrosCategoriaEconomicaRelatorioCritica(ByRef pardsTabela As String,
                                                                         parlocWhere As String,
                                                                         parcdUG As Short,
                                                                         Optional parIDNaturezaDespesa As Integer = 0,
                                                                         Optional parIDNaturezaReceita As Integer = 0,
                                                                         Optional parAno As Short = 0) As Boolean

        Dim rs As DAORecordset

        Try

            Dim lclcamposSQL As String = ""
            Dim lclQtdCampos As Short = 0
            Dim lclBanco As String = ""
            Dim lclNivel As Short
            Dim lclQtdItens As Short

            ' Each table sets the columns to read, which database to query and how many values go
            ' into the cdCadastro text. A name not listed leaves lclBanco empty, so no recordset
            ' is opened and the exception on rs ends in False.
            Select Case pardsTabela

                Case "SaldoIdentificadorReceita"

                    lclcamposSQL = " cdContabil "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 1

                Case "MovimentoIdentificadorReceita"

                    lclcamposSQL = " nrSequenciaIdentificador , nrSequenciaSistemaIdentificador, "
                    lclcamposSQL = lclcamposSQL & " nrSequencia, nrSequenciaSistema, dtMovimento, cdTipoMovimento, "
                    lclcamposSQL = lclcamposSQL & " cdContaDebito, cdContaContabil "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 8

                Case "PPAEstimativaReceita",
                    "PPAValor",
                    "LDOEstimativaReceita",
                    "LDOValor"

                    lclBanco = "glbDataBasePA"
                    lclQtdCampos = 3

                Case "Receita"

                    lclcamposSQL = " cdReceita "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 1

                Case "Despesa"

                    lclcamposSQL = " cdDespesa "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 1

                Case "DespesaSecundaria"

                    lclcamposSQL = " cdDespesaSecundaria "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 1


                Case "RelCategoriaDespesa"

                    lclcamposSQL = " nrRelatorio "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 1

                Case "QueryContaContabil"

                    lclcamposSQL = " cdContaContabil "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 1

                Case "RELRESULTADOPRIMARIOLRF"

                    lclcamposSQL = " vlOrcado "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 1

                Case "RELCATEGORIAITENS",
                    "RELDESPESAELEMENTO"

                    lclcamposSQL = " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7 "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 7

                Case "RELEVOLUCAORECEITADESPESA"

                    lclcamposSQL = " dtAno, cdCategoriaNivel1, cdCategoriaNivel2, "
                    lclBanco = "glbDatabaseMvto"
                    lclQtdCampos = 3

            End Select

            ' For the PPA and LDO tables, parlocWhere is taken as the complete SQL statement. For
            ' all others, a SELECT … WHERE … GROUP BY over the chosen columns returns distinct
            ' combinations.
            If pardsTabela <> "PPAEstimativaReceita" And pardsTabela <> "PPAValor" And pardsTabela <> "LDOEstimativaReceita" And pardsTabela <> "LDOValor" Then

                SULibrary.modSULIB.glbSQL = "SELECT "
                SULibrary.modSULIB.glbSQL += lclcamposSQL
                SULibrary.modSULIB.glbSQL += " from " & pardsTabela
                SULibrary.modSULIB.glbSQL += " WHERE " & parlocWhere
                SULibrary.modSULIB.glbSQL += " GROUP BY  " & lclcamposSQL

            Else

                SULibrary.modSULIB.glbSQL = parlocWhere

                If pardsTabela = "PPAEstimativaReceita" Then
                    pardsTabela = "Estimativa de Receitas do PPA"

                ElseIf pardsTabela = "PPAValor" Then
                    pardsTabela = " Metas e Ações do PPA"

                ElseIf pardsTabela = "LDOEstimativaReceita" Then
                    pardsTabela = "Estimativa de Receitas do LDO"

                ElseIf pardsTabela = "LDOValor" Then
                    pardsTabela = " Metas e Ações do LDO"

                End If

            End If

            Select Case lclBanco

                Case "glbDatabaseMvto"

                    ' The movement-type tables are read from the LOA database of year parAno; the
                    ' PPA/LDO ones come from the PA database.
                    If supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, TorravoCP.glbDataBaseLOA(parAno), TorravoCP.glbDataBaseLOAODBC(parAno), TipoRecordset.snapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then
                        Return False
                    End If
                Case "glbDataBasePA"

                    If supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, TorravoCP.glbDataBasePA, TorravoCP.glbDataBasePAODBC, TipoRecordset.snapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then
                        Return False
                    End If
            End Select

            Do While Not rs.EOF

                ' The target table name ends in the user code, so each user writes to a separate
                ' temporary table.
                SULibrary.modSULIB.glbSQL = "INSERT INTO TMPCriticaCEFR" & glbCdUsuario
                SULibrary.modSULIB.glbSQL += "(cdUG  , "
                SULibrary.modSULIB.glbSQL += " dsTipoCadastro, "
                SULibrary.modSULIB.glbSQL += " cdCadastro , "

                ' The column list names cdCategoriaNivel1 to 8, and the values below give each of
                ' them 0.
                For lclNivel = 1 To 8
                    SULibrary.modSULIB.glbSQL += "cdCategoriaNivel" & CStr(lclNivel) & ","
                Next

                SULibrary.modSULIB.glbSQL += " idNaturezaReceita , "
                SULibrary.modSULIB.glbSQL += " idNaturezaDespesa, "
                SULibrary.modSULIB.glbSQL += " cdFonteRecurso   )"
                SULibrary.modSULIB.glbSQL += "VALUES ("

                SULibrary.modSULIB.glbSQL += parcdUG & "  , "

                ' dsTipoCadastro receives a readable label for the source table, chosen from
                ' pardsTabela's current value.
                SULibrary.modSULIB.glbSQL += "'"
                Select Case pardsTabela

                    Case "SaldoIdentificadorReceita"
                        SULibrary.modSULIB.glbSQL += "Saldo do Identificador da Receita"

                    Case "MovimentoIdentificadorReceita"
                        SULibrary.modSULIB.glbSQL += "Movimento do Identificador da Receita"

                    Case "PPAEstimativaReceita"
                        SULibrary.modSULIB.glbSQL += "Estimativa de Receita"

                    Case "PPAValor"
                        SULibrary.modSULIB.glbSQL += "PPA Valor"

                    Case "Receita"
                        SULibrary.modSULIB.glbSQL += "Receita"

                    Case "Despesa"
                        SULibrary.modSULIB.glbSQL += "Despesa"

                    Case "DespesaSecundaria"
                        SULibrary.modSULIB.glbSQL += "Despesa Secundária"

                    Case "RelCategoriaDespesa"
                        SULibrary.modSULIB.glbSQL += "Relatório de Categorias de Despesa"

                    Case "QueryContaContabil"
                        SULibrary.modSULIB.glbSQL += "Conta Contábil"

                    Case "RELRESULTADOPRIMARIOLRF"
                        SULibrary.modSULIB.glbSQL += "Relatório Resultado Primário LRF"

                    Case "RELCATEGORIAITENS"
                        SULibrary.modSULIB.glbSQL += "Relatório Categorias - Itens"

                    Case "RELDESPESAELEMENTO"
                        SULibrary.modSULIB.glbSQL += "Relatório Despesa Elemento"

                    Case "RELEVOLUCAORECEITADESPESA"
                        SULibrary.modSULIB.glbSQL += "Relatório Evolução da Receita Despesa"

                End Select

                SULibrary.modSULIB.glbSQL += "',"

                SULibrary.modSULIB.glbSQL += "'"
                ' The value is repeated lclQtdCampos times with " / " between copies, with no
                ' separator after the last.
                For lclQtdItens = 1 To lclQtdCampos
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & rs.Fields(0).Value
                    If lclQtdItens < lclQtdCampos Then
                        SULibrary.modSULIB.glbSQL += " / "
                    End If
                Next
                SULibrary.modSULIB.glbSQL += "' , "

                For lclNivel = 1 To 8
                    SULibrary.modSULIB.glbSQL += "0,"
                Next

                SULibrary.modSULIB.glbSQL += CStr(parIDNaturezaDespesa)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & CStr(parIDNaturezaReceita)
                SULibrary.modSULIB.glbSQL += ",0)"

                ' The INSERT runs on the main database through supCreateRecordset as a dynaset; a
                ' nonzero return stops the loop and returns False.
                If supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.DynaSet, SULibrary.modSUSQL.glbPlataforma) Then
                    Return False
                End If

                rs.MoveNext()

            Loop

            lclcamposSQL = ""
            lclQtdCampos = 0
            lclBanco = ""

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Either records a critique message or, when parImportaDadosCadastrais_Orcamento is set,
    ''' inserts the critique rows. It returns True only when the insert succeeds, and then sets
    ''' parDsMensagem to "Inseriu OK". parTabela passes ByRef into the insert routine, so a PPA/LDO
    ''' title change reaches the caller.
    ''' </summary>
    Public Function funRelatorioCritica(parImportaDadosCadastrais_Orcamento As Boolean,
                        parModuloChamada As Short,
                        ByRef parDsMensagem As String,
                        parMensagem As String,
                        parMsgPPA As String,
                        ByRef parTabela As String,
                        parcdUG As Short,
                        parCatEconomica As String,
                        parAno As Short,
                        parSQL As String,
                        Optional parIDNaturezaDespesa As Integer = 0,
                        Optional parIDNaturezaReceita As Integer = 0) As Boolean

        funRelatorioCritica = False

        If Not parImportaDadosCadastrais_Orcamento Then

            ' From module 1 the PPA text and message are added to any existing text on a new line.
            ' Other modules replace the text and restore the mouse pointer.
            If parModuloChamada = 1 Then

                If Trim(parDsMensagem) <> "" Then
                    parDsMensagem = parDsMensagem & vbNewLine
                End If

                parDsMensagem = parDsMensagem & parMsgPPA & vbNewLine & parMensagem

            Else

                parDsMensagem = parMsgPPA & vbNewLine & parMensagem
                Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            End If

        Else

            If funInsereRegistrosCategoriaEconomicaRelatorioCritica(parTabela, parSQL, parcdUG, parIDNaturezaDespesa, parIDNaturezaReceita, parAno) Then

                funRelatorioCritica = True
                parDsMensagem = "Inseriu OK"

            End If

        End If

    End Function

    ''' <summary>
    ''' Returns the ItemData of the selected entry, or 0 when the list is empty or nothing is
    ''' selected, so an item whose ItemData is 0 cannot be told apart from no selection.
    ''' </summary>
    Public Function fugRetornaValorCombo(parCombo As VB6ComboBox) As Short

        Dim lclRetorno As Short = 0

        If parCombo.ListCount > 0 And parCombo.ListIndex >= 0 Then
            lclRetorno = parCombo.ItemData(parCombo.ListIndex)

        End If
        fugRetornaValorCombo = lclRetorno
    End Function

    ''' <summary>
    ''' Selects the first entry whose ItemData equals parItem. If none matches, the current
    ''' selection is left as it is.
    ''' </summary>
    Public Sub sugPosicionaCombo(parCombo As VB6ComboBox, parItem As Short)
        Dim lclLoop As Short

        For lclLoop = 0 To parCombo.ListCount - 1
            If parCombo.ItemData(lclLoop) = parItem Then
                parCombo.ListIndex = lclLoop
                Exit Sub
            End If
        Next lclLoop
    End Sub

    ''' <summary>
    ''' Returns the managing unit's description, or an empty string when it is missing or the query
    ''' fails. The message is shown only when parMensagem is set.
    ''' </summary>
    Public Function funBuscaUG(parcdUnidadeGestora As Integer, parMensagem As Boolean) As String
        Dim lclSQL As String = "SELECT dsUnidadeGestora FROM UnidadeGestora "
        Dim lclUnidadeGestora As String = ""
        If supCreateRecordset(lclSQL &
                              " WHERE cdUnidadeGestora = " &
                              parcdUnidadeGestora, 0,
                              TorravoCP.glbDatabaseMvto, TorravoCP.glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma) = 0 Then

            If glbSnapShot.EOF Then

                If parMensagem Then
                    supSMsgBox("M1210 - Unidade Gestora não cadastrada!", MsgBoxStyle.Exclamation)
                End If

                glbSnapShot.Close()

            Else

                lclUnidadeGestora = glbSnapShot("dsUnidadeGestora").Value

                glbSnapShot.Close()

            End If

        End If

        funBuscaUG = lclUnidadeGestora

    End Function

    ''' <summary>
    ''' Reads the platform from the INI file into glbPlataforma, with 1 as the default. On any other
    ''' platform, when no [ODBC32] DSN exists, it copies DSN, DATABASE, UID and PWD from [ODBC] into
    ''' a new [ODBC32] section appended to the file. It returns True on every path.
    ''' </summary>
    Public Function funCriaSecaoODBC32(ByVal parINI As String) As Boolean

        Dim lclTamanho As Short
        Dim lclArq As String = ""
        Dim lclTexto2 As String = ""
        Dim lclTexto3 As String = ""
        Dim lclTexto4 As String = ""
        Dim lclTexto5 As String = ""
        Dim lclTexto6 As String = ""
        Dim arq As Object

        ' A name with a backslash is used as a path; a bare name is resolved against the
        ' application folder, adding a separator only when App6.Path lacks one.
        If InStr(parINI, "\") > 0 Then
            lclArq = parINI
        Else
            lclArq = App6.Path & If(Right(App6.Path, 1) = "\", "", "\") & parINI
        End If

        lclTexto2 = Space(128)
        ' GetPrivateProfileString fills the 128-space buffer and returns how many characters it
        ' copied, so Left with that count strips the padding; 0 means the key is absent.
        lclTamanho = Torravo.CP.modRotinas.GetPrivateProfileString("DATABASE", "PLATAFORMA", "", lclTexto2, 128, lclArq)
        If lclTamanho > 0 Then
            glbPlataforma = Left(lclTexto2, lclTamanho)
        Else
            glbPlataforma = 1
        End If

        If glbPlataforma <> 1 Then
            lclTexto2 = Space(128)
            lclTamanho = Torravo.CP.modRotinas.GetPrivateProfileString("ODBC32", "DSN", "", lclTexto2, 128, lclArq)
            ' The section is written only when [ODBC32] has no DSN, so an existing section is
            ' never duplicated.
            If lclTamanho = 0 Then
                lclTexto2 = Space(128)
                lclTamanho = Torravo.CP.modRotinas.GetPrivateProfileString("ODBC", "DSN", "", lclTexto2, 128, lclArq)
                If lclTamanho > 0 Then
                    lclTexto3 = "DSN = " & Left(lclTexto2, lclTamanho)
                End If

                lclTexto2 = Space(128)
                lclTamanho = Torravo.CP.modRotinas.GetPrivateProfileString("ODBC", "DATABASE", "", lclTexto2, 128, lclArq)
                If lclTamanho > 0 Then
                    lclTexto4 = "DATABASE = " & Left(lclTexto2, lclTamanho)
                End If

                lclTexto2 = Space(128)
                lclTamanho = Torravo.CP.modRotinas.GetPrivateProfileString("ODBC", "UID", "", lclTexto2, 128, lclArq)
                If lclTamanho > 0 Then
                    lclTexto5 = "UID = " & Left(lclTexto2, lclTamanho)
                End If

                lclTexto2 = Space(128)
                lclTamanho = Torravo.CP.modRotinas.GetPrivateProfileString("ODBC", "PWD", "", lclTexto2, 128, lclArq)
                If lclTamanho > 0 Then
                    lclTexto6 = "PWD = " & Left(lclTexto2, lclTamanho)
                End If

                ' Any key missing from [ODBC] leaves its text empty, and an empty line is written
                ' in its place.
                arq = FreeFile6(0)
                FileOpen6(arq, parINI, OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
                FilePrintLine6(arq, "")
                FilePrintLine6(arq, "[ODBC32]")
                FilePrintLine6(arq, lclTexto3)
                FilePrintLine6(arq, lclTexto4)
                FilePrintLine6(arq, lclTexto5)
                FilePrintLine6(arq, lclTexto6)
                FileClose6(arq)
            End If
        End If

        funCriaSecaoODBC32 = True

    End Function

    ''' <summary>
    ''' Returns the expense-object description. When the creation unit's contabilization form is not
    ''' 2, codes falling inside a numbering range reserved for a unit in CadastroCentralizadoUG are
    ''' refused first.
    ''' </summary>
    Public Function funBuscaObjetoDespesa(parcdObjetoDespesa As Object,
                                          parMensagem As Short) As String

        Dim lclSQL As String = "SELECT dsObjetoDespesa FROM ObjetoDespesa "
        Dim dsObjetoDespesa As String = ""
        Dim rsMvto As DAORecordset

        If modFuncoesValidacao.funBuscaIdFormaContabilizacaoUG(CInt(TorravoCP.glbCdUgCriacao)) <> 2 Then

            If supCreateRecordset("SELECT nrInicial, nrFinal, cdUnidadeGestora FROM CadastroCentralizadoUG" &
                                  " WHERE nmTabela = 'ObjetoDespesa'",
                                  0, TorravoCP.glbDatabaseMvto,
                                  TorravoCP.glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, rsMvto) = 0 Then

                While Not rsMvto.EOF
                    ' Example: if the range 1000–1999 belongs to unit 12, code 1500 triggers a
                    ' message naming unit "0012" and the range limits. The function then returns
                    ' an empty string without running the description lookup.
                    If Val(parcdObjetoDespesa) >= rsMvto("nrInicial").Value And
                    Val(parcdObjetoDespesa) <= rsMvto("nrFinal").Value Then
                        If parMensagem Then
                            SULibrary.modSULIB.supSMsgBox("O número digitado para o Objeto da Despesa está dentro do intervalo disponibilizado para a UG: " & Format6(rsMvto("cdUnidadeGestora").Value, "0000", 0, 0) & " - " & funBuscaUG(rsMvto("cdUnidadeGestora").Value, False) & "." & vbCr & vbCr & "Números disponibilizados:" & vbCr & vbCr & "Inicial - " & rsMvto("nrInicial").Value & vbCr & vbCr & "Final - " & rsMvto("nrFinal").Value, vbExclamation)
                        End If
                        rsMvto.Close()
                        Return dsObjetoDespesa
                    End If
                    rsMvto.MoveNext()
                End While

                rsMvto.Close()

            End If
        End If

        ' A code outside every reserved range, or any code when the form is 2, is looked up in the
        ' CP database, and an empty string is returned when it does not exist.
        If supCreateRecordset(lclSQL &
                              " WHERE cdObjetoDespesa = " & Val(parcdObjetoDespesa),
                              0, TorravoCP.glbDatabaseCP,
                              TorravoCP.glbDataBaseCPODBC, TipoRecordset.snapshot, glbPlataforma) = 0 Then

            If glbSnapShot.EOF Then

                If parMensagem Then
                    supSMsgBox("M2624 - Objeto da despesa não cadastrado!", MsgBoxStyle.Exclamation)
                End If

                glbSnapShot.Close()

            Else

                dsObjetoDespesa = glbSnapShot("dsObjetoDespesa").Value
                glbSnapShot.Close()

            End If

        End If

        funBuscaObjetoDespesa = dsObjetoDespesa

    End Function

End Module
