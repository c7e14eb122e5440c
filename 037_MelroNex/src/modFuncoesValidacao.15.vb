' Helpers for the planning and budget screens. They create a PPA with its first version, find the
' first free number in a numbered column, and check whether a legal amendment version already
' holds PPA or LDO data. They also turn legal-basis codes into labels, work out month ends and
' leap years, and read flags from the movement database. The query methods share one pattern:
' build SQL (mostly in the shared glbSQL), open it with supCreateRecordset, and leave with the
' default result if that returns nonzero. Some read results through their own recordset variable.
' Others read the shared glbSnapShot after the call, so their results depend on the most recent
' query.
Imports SULibrary
Imports VBLibrary
Imports Torravo.CP
Imports GARMETIX.Financeira.Dominio

Partial Module modFuncoesValidacao
    ''' <summary>
    ''' Returns the new PPA key, or 0 if any query fails. The PPAVersao version 1 row is written
    ''' before the PPA row, so a failed PPA insert leaves that version row in place while the
    ''' function still returns 0.
    ''' </summary>
    Public Function funCriaPPA(ByVal parAnoPPA As Short) As Short
        Dim rsPPA As DAORecordset
        Dim intCDPPA As Integer

        funCriaPPA = 0

        glbSQL = "SELECT MAX(CDCHAVEPRIMARIA) CHAVE FROM PPA  "

        If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsPPA) <> 0 Then Exit Function

        ' MAX over an empty table gives Null, so the first PPA gets key 1; otherwise the key is
        ' the highest plus one, e.g. a maximum of 4 gives 5.
        intCDPPA = If(IsNull(rsPPA("Chave").Value), 1, rsPPA("Chave").Value + 1)
        rsPPA.Close()

        ''''''''''''''''''''
        'Cadastro do PPA  '
        ''''''''''''''''''''
        glbSQL = "SELECT TOP 1 1 FROM PPAVersao "
        ' Checks whether version 1 already exists for the new key, so the version row is inserted
        ' only once.
        glbSQL = glbSQL & "WHERE cdChavePrimaria=" & intCDPPA & " "
        glbSQL = glbSQL & "AND nrVersao=1"

        'Abre o PPAVersão e vê se tem registro
        If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then Exit Function

        'INSERE O PPA E A PPA VERSÃO
        If glbSnapShot.EOF Then

            ' The new version starts with legal-basis number, legal-basis type and status all
            ' zero.
            glbSQL = " INSERT INTO PPAVERSAO ("
            glbSQL = glbSQL & " cdChavePrimaria,"
            glbSQL = glbSQL & " nrVersao,"
            glbSQL = glbSQL & " nrFundamentoLegal,"
            glbSQL = glbSQL & " idFundamentoLegal,"
            glbSQL = glbSQL & " idStatusPPA"
            glbSQL = glbSQL & " ) VALUES ("
            glbSQL = glbSQL & intCDPPA & " ,"
            glbSQL = glbSQL & " 1,"
            glbSQL = glbSQL & " 0,"
            glbSQL = glbSQL & " 0,"
            glbSQL = glbSQL & " 0 ) "

            If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Function

        End If

        glbSnapShot.Close()

        ' The description and the start and end years are fixed literals here, not taken from the
        ' parameter.
        glbSQL = " INSERT INTO PPA( "
        glbSQL = glbSQL & " cdChavePrimaria, "
        glbSQL = glbSQL & " dsPPA, "
        glbSQL = glbSQL & " dtInicioPPA, "
        glbSQL = glbSQL & " dtFinalPPA "
        glbSQL = glbSQL & " ) VALUES ( "
        glbSQL = glbSQL & intCDPPA & " ,"
        glbSQL = glbSQL & " 'PPA 2010 - 2013', "
        glbSQL = glbSQL & " 2010, "
        glbSQL = glbSQL & " 2013 ) "

        If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma) <> 0 Then Exit Function

        ' Set only after both inserts succeed; every earlier exit leaves 0.
        funCriaPPA = intCDPPA

    End Function

    ''' <summary>
    ''' Scales a size to a height. The scaled part is assigned to a Short, so it is rounded.
    ''' Example: 200 gives 200/100*9.35 = 18.7, rounded to 19, and since 37 - -19 equals 37 + 19 the
    ''' result is 56.
    ''' </summary>
    Public Function CalculaAltura(ByVal parTamanho As Short) As Integer
        Dim iTamanho As Short
        Dim iAltura As Integer

        iTamanho = (parTamanho / 100 * 9.35)
        iAltura = (37 - -iTamanho)

        CalculaAltura = iAltura
    End Function

    ''' <summary>
    ''' Walks the column values in the order the query returns them (there is no ORDER BY) and
    ''' compares each with a counter starting at 1. It returns the first number where they differ,
    ''' e.g. values 1, 2, 4 give "3". The result is a String, and an empty string means a failed
    ''' query or no free number.
    ''' </summary>
    Public Function funRetornaIntervaloValido(ByVal parTabela As String, ByVal parCampo As String, ByVal parLimite As Integer) As String
        Dim rsPPA As DAORecordset
        Dim iIntervalo As Short

        funRetornaIntervaloValido = ""
        glbSQL = " SELECT " & parCampo & " FROM " & parTabela

        If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsPPA) <> 0 Then Exit Function

        iIntervalo = 1
        While Not rsPPA.EOF
            If Not iIntervalo = rsPPA.Fields(0).Value Then
                funRetornaIntervaloValido = iIntervalo
                rsPPA.Close()
                Exit Function
            End If
            iIntervalo += 1
            rsPPA.MoveNext()
        End While
        rsPPA.Close()

        ' When every value matched, the next number is offered only if it is within the limit.
        ' Example: values 1, 2, 3 with limit 3 leave the counter at 4, so the result stays empty.
        ' An empty table gives "1" when the limit is at least 1.
        If iIntervalo <= parLimite Then funRetornaIntervaloValido = iIntervalo

    End Function

    ''' <summary>
    ''' True if the given amendment version, counting only versions with dtAlteracao set, has data
    ''' in any of four tables. They are checked in a fixed order: PPA revenue, PPA project/activity
    ''' (both only when glbModuloPPA), LDO revenue, then LDO project/activity. The first hit returns
    ''' True at once. A failed query returns False even if a later table has data.
    ''' </summary>
    Public Function funAlteracaoLegalPossuiDados(ByVal parNrAlteracao As Integer) As Boolean
        funAlteracaoLegalPossuiDados = False

        If glbModuloPPA Then
            glbSQL = "SELECT TOP 1 1 FROM PPAEstimativaReceita INNER JOIN PPAVersao "
            glbSQL = glbSQL & " ON PPAEstimativaReceita.cdChavePrimaria = PPAVersao.cdChavePrimaria"
            glbSQL = glbSQL & " AND PPAEstimativaReceita.nrVersao = PPAVersao.nrVersao"
            glbSQL = glbSQL & " WHERE PPAVersao.dtAlteracao IS NOT NULL "
            glbSQL = glbSQL & " AND PPAVersao.nrVersao = " & Val(parNrAlteracao)
            glbSQL = glbSQL & " AND PPAVersao.cdChavePrimaria = " & glbDadosPPA.cdPPA

            If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then Exit Function
            If Not glbSnapShot.EOF Then
                funAlteracaoLegalPossuiDados = True
                glbSnapShot.Close()
                Exit Function
            End If
            glbSnapShot.Close()

            glbSQL = "SELECT TOP 1 1 FROM PPADefinicaoProjAtividade INNER JOIN PPAVersao "
            glbSQL = glbSQL & " ON PPADefinicaoProjAtividade.cdChavePrimaria = PPAVersao.cdChavePrimaria"
            glbSQL = glbSQL & " AND PPADefinicaoProjAtividade.nrVersao = PPAVersao.nrVersao"
            glbSQL = glbSQL & " WHERE PPAVersao.dtAlteracao IS NOT NULL "
            glbSQL = glbSQL & " AND PPAVersao.nrVersao = " & Val(parNrAlteracao)
            glbSQL = glbSQL & " AND PPAVersao.cdChavePrimaria = " & glbDadosPPA.cdPPA
            If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then Exit Function
            If Not glbSnapShot.EOF Then
                funAlteracaoLegalPossuiDados = True
                glbSnapShot.Close()
                Exit Function
            End If
            glbSnapShot.Close()
        End If

        ' The LDO tables join PPAVersao on the reference year rather than the PPA key. The PPA key
        ' filter is added only in the PPA module, so outside it the check covers every PPA with
        ' that version number.
        glbSQL = "SELECT TOP 1 1 FROM LDOEstimativaReceita INNER JOIN PPAVersao "
        glbSQL = glbSQL & " ON LDOEstimativaReceita.dtAnoReferencia = PPAVersao.dtAnoReferencia"
        glbSQL = glbSQL & " AND LDOEstimativaReceita.nrVersao = PPAVersao.nrVersao"
        glbSQL = glbSQL & " WHERE PPAVersao.dtAlteracao IS NOT NULL "
        glbSQL = glbSQL & " AND PPAVersao.nrVersao = " & Val(parNrAlteracao)
        If glbModuloPPA Then glbSQL = glbSQL & " AND PPAVersao.cdChavePrimaria = " & glbDadosPPA.cdPPA
        If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then Exit Function
        If Not glbSnapShot.EOF Then
            funAlteracaoLegalPossuiDados = True
            glbSnapShot.Close()
        Else
            glbSnapShot.Close()

            glbSQL = "SELECT TOP 1 1 FROM LDODefinicaoProjAtividade INNER JOIN PPAVersao "
            glbSQL = glbSQL & " ON LDODefinicaoProjAtividade.dtAnoReferencia = PPAVersao.dtAnoReferencia"
            glbSQL = glbSQL & " AND LDODefinicaoProjAtividade.nrVersao = PPAVersao.nrVersao"
            glbSQL = glbSQL & " WHERE PPAVersao.dtAlteracao IS NOT NULL "
            glbSQL = glbSQL & " AND PPAVersao.nrVersao = " & Val(parNrAlteracao)
            If glbModuloPPA Then glbSQL = glbSQL & " AND PPAVersao.cdChavePrimaria = " & glbDadosPPA.cdPPA

            If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then Exit Function
            If Not glbSnapShot.EOF Then
                funAlteracaoLegalPossuiDados = True
                glbSnapShot.Close()
            Else
                glbSnapShot.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Codes 1 to 11 map to legal-basis type labels; any other code, including 0, gives "N/D".
    ''' </summary>
    Public Function funRetornaTipoFundamentoLegal(ByVal parTipoFundamento As Short) As String

        Select Case parTipoFundamento
            Case 1
                funRetornaTipoFundamentoLegal = "Decreto"
            Case 2
                funRetornaTipoFundamentoLegal = "Portaria"
            Case 3
                funRetornaTipoFundamentoLegal = "Resolução"
            Case 4
                funRetornaTipoFundamentoLegal = "Edital"
            Case 5
                funRetornaTipoFundamentoLegal = "Lei"
            Case 6
                funRetornaTipoFundamentoLegal = "Convênio"
            Case 7
                funRetornaTipoFundamentoLegal = "Medida Provisória"
            Case 8
                funRetornaTipoFundamentoLegal = "Contrato"
            Case 9
                funRetornaTipoFundamentoLegal = "Ato do Gestor"
            Case 10
                funRetornaTipoFundamentoLegal = "Outros"
            Case 11
                funRetornaTipoFundamentoLegal = "Projeto de Lei"
            Case Else
                funRetornaTipoFundamentoLegal = "N/D"
        End Select

    End Function

    ''' <summary>
    ''' Returns one second after the latest amendment timestamp on the same calendar day as the
    ''' argument, so a new amendment sorts after all existing ones that day. Example: a latest of
    ''' 14:30:05 gives 14:30:06. If no amendment exists that day, the argument comes back unchanged.
    ''' </summary>
    Public Function funRetornaUltimaDataAlteracoesLegais(pardtAlteracao As Date) As Date
        Dim rsPPA As DAORecordset

        funRetornaUltimaDataAlteracoesLegais = pardtAlteracao

        glbSQL = "SELECT MAX(dtAlteracao) AS dtAlteracao FROM PPAVersao"
        ' CONVERT style 101 renders the stored timestamp as mm/dd/yyyy, so only the date part is
        ' compared, against the argument formatted the same way.
        glbSQL = glbSQL & " where CONVERT(VARCHAR(10), PPAVersao.dtAlteracao, 101) = #" & VB6Methods.Format6(pardtAlteracao, "mm/dd/yyyy", 0, 0) & "#"

        If supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, rsPPA) <> 0 Then Exit Function

        If Not rsPPA.EOF Then
            If Not IsNull(rsPPA("dtAlteracao").Value) Then
                ' The value passes through a dd/mm/yyyy hh:mm:ss string before the one-second
                ' increment below.
                funRetornaUltimaDataAlteracoesLegais = VB6Methods.Format6(rsPPA("dtAlteracao").Value, "dd/mm/yyyy hh:mm:ss", 0, 0)
                funRetornaUltimaDataAlteracoesLegais = DateAdd("s", 1, funRetornaUltimaDataAlteracoesLegais)
            End If
        End If
        rsPPA.Close()

    End Function

    ''' <summary>
    ''' Defaults to BD_Mvto. Otherwise it takes idFormaContabilizacao from the first UnidadeGestora
    ''' row of the current institution type, in whatever order the query returns rows.
    ''' </summary>
    Public Function fugRetornaTipoBaseDados() As enuTipoBaseDados
        Dim strSQL As String
        Dim rsTipoBaseDados As DAORecordset

        fugRetornaTipoBaseDados = enuTipoBaseDados.BD_Mvto

        strSQL = "SELECT * FROM UnidadeGestora WHERE idTipoInstituicao = " & glbTipoInstituicao

        If supCreateRecordset(strSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsTipoBaseDados) <> 0 Then Exit Function

        If Not rsTipoBaseDados.EOF Then
            fugRetornaTipoBaseDados = rsTipoBaseDados("idFormaContabilizacao").Value
        End If
        rsTipoBaseDados.Close()

    End Function

    ''' <summary>
    ''' Builds an SQL IN list of status codes: "(1,1300,3)" when all approved states count,
    ''' otherwise "(1)".
    ''' </summary>
    Public Function funRetornaInStatus(ByVal parTodasAprovadas As Boolean) As String
        Dim strIN As String = "("
        If parTodasAprovadas Then
            strIN &= 1 & "," & 1300 & "," & 3
        Else
            strIN &= 1
        End If
        strIN &= ")"
        Return strIN
    End Function

    ''' <summary>
    ''' Gregorian leap-year rule: divisible by 4, except centuries not divisible by 400. So 2024 and
    ''' 2000 are leap years and 1900 is not.
    ''' </summary>
    Private Function Bissexto(intAno As Short) As Boolean
        Bissexto = False
        If intAno Mod 4 = 0 Then
            If intAno Mod 100 = 0 Then
                If intAno Mod 400 = 0 Then Bissexto = True
            Else
                Bissexto = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Expects a yyyymmdd string. The @ mask inserts dashes so CDate can parse it, and the next day
    ''' comes back as yyyymmdd. Example: "20240228" becomes "2024-02-28", then "20240229".
    ''' </summary>
    Private Function ProximoDia(strData As String) As String
        Dim datData As Date
        datData = CDate(VB6Methods.Format6(strData, "@@@@-@@-@@", 0, 0))
        ProximoDia = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", 1, datData), "yyyymmdd", 0, 0)
    End Function

    ''' <summary>
    ''' strData is ByRef and is rewritten to yyyymmdd, so the caller's variable changes. The
    ''' month-end is returned as dd/mm/yyyy, e.g. a February 2023 date gives "28/02/2023".
    ''' </summary>
    Private Function funRetornaFimMes(ByRef strData As String, SaltaMesAtual As Boolean) As String
        Dim strAno As String = ""
        Dim strMes As String = ""
        Dim strDia As String = ""
        Dim strData2 As String = ""

        strData = VB6Methods.Format6(strData, "yyyymmdd", 0, 0)
        strAno = Mid(strData, 1, 4)
        strMes = Mid(strData, 5, 2)
        Select Case strMes
            Case "04", "06", "09", "11"
                strDia = "30"
            Case "02"
                If Bissexto(CShort(Val(strAno))) Then
                    strDia = "29"
                Else
                    strDia = "28"
                End If
            Case Else
                strDia = "31"
        End Select
        funRetornaFimMes = strDia & "/" & strMes & "/" & strAno
        ' The recursive call passes False, so the jump to the following month happens at most
        ' once.
        If funRetornaFimMes = strData And SaltaMesAtual Then
            strData2 = ProximoDia(strData)
            funRetornaFimMes = funRetornaFimMes(strData2, False)
        End If
    End Function

    ''' <summary>
    ''' True only when the movement-block row for the creating UG with month 0 has idMesBloqueado
    ''' equal to 2; a missing row or a failed query gives False.
    ''' </summary>
    Public Function fugRetornaOrcamentoAprovado() As Boolean
        Dim strSQL As String = "Select idMesBloqueado from MovimentoBloqueado"
        Dim rsBloqueio As DAORecordset
        fugRetornaOrcamentoAprovado = False
        If supCreateRecordset(strSQL & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao) &
                " And dtMesMovimento = 0", 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, rsBloqueio) <> 0 Then Exit Function
        If Not rsBloqueio.EOF Then
            If rsBloqueio("idMesBloqueado").Value = 2 Then fugRetornaOrcamentoAprovado = True
        End If
        rsBloqueio.Close()
    End Function

    ''' <summary>
    ''' Returns the accounting form of the given UG, or 0 when the UG is not found or the query
    ''' fails; the value is read from the shared snapshot.
    ''' </summary>
    Public Function funBuscaIdFormaContabilizacaoUG(ByVal parcdUnidadeGestora As Integer) As Short

        funBuscaIdFormaContabilizacaoUG = 0

        If supCreateRecordset("SELECT idFormaContabilizacao FROM UnidadeGestora" &
        " WHERE cdUnidadeGestora = " & parcdUnidadeGestora, 0, glbDatabaseMvtoODBC, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma) <> 0 Then Exit Function

        If Not glbSnapShot.EOF Then
            funBuscaIdFormaContabilizacaoUG = glbSnapShot("idFormaContabilizacao").Value

            glbSnapShot.Close()
            Exit Function
        End If

        glbSnapShot.Close()

    End Function

End Module
