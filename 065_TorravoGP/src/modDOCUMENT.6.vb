' Looks up values for one employee contract and returns them as document fields. Most functions
' read the shared fd_cdMatricula and fd_sqContrato, build SQL in the shared glbSQL, open it
' through supCreateRecordset and return the first row's column. When no row is found they return a
' default, such as "0", 0 or a non-breaking space. The day-count functions instead read an already
' open snapshot in glbMatrizSnapShot at the given index. Because glbSQL is shared, each function
' overwrites it, so callers must not rely on its content after calling one of these.
Imports VBLibrary.VB6Methods
Imports ACTools = SULibrary.AutoControlTools
Imports SUFunctionsFormata = SULibrary.SufunctionsFormata
Imports VBRichClientDatabase
Imports AuxMaps = GP.Comum.AuxMaps
Imports VBLibrary
Imports SuWindowsAPIs = SULibrary.SuWindowsAPIs
Imports SULibrary

Partial Public Module modDOCUMENT
#Region "Funções"

    ''' <summary>
    ''' Tells whether FD_FORMATADOCUMENTOCAMPOQUERY has any row for the given query number, document
    ''' type and document number. It returns False both when the recordset cannot be opened and when
    ''' no row matches, so callers cannot tell the two cases apart.
    ''' </summary>
    Private Function funConsisteFd_FormatoDocumentoCampoQuery(ByVal parCdTipoDocumento As Short, ByVal parnrDocumento As Short, ByVal parNrQuery As Short) As Boolean
        Dim sqlFd_FormatoDocumentoCampoQuery As String, blnRetorno As Boolean
        Dim rsFd_FormatoDocumentoCampoQuery As DAORecordset

        sqlFd_FormatoDocumentoCampoQuery = "SELECT * FROM FD_FORMATADOCUMENTOCAMPOQUERY"

        ' Setting False first means the early exit below also returns False.
        blnRetorno = False
        If Not supCreateRecordset(sqlFd_FormatoDocumentoCampoQuery & " WHERE nrQuery = " & CStr(parNrQuery) & "   And cdTipoDocumento = " & CStr(parCdTipoDocumento) & "   And nrDocumento = " & CStr(parnrDocumento), 0, glbDatabase, modSUSQL.glbDataBaseODBC, 2, modSUSQL.glbPlataforma, rsFd_FormatoDocumentoCampoQuery) Then
            Exit Function
        End If

        If rsFd_FormatoDocumentoCampoQuery.EOF = False Then
            blnRetorno = True
        End If
        rsFd_FormatoDocumentoCampoQuery.Close()
        Return blnRetorno
    End Function

    ''' <summary>
    ''' Reads vlComplemento of pay item 1166 from FichaFinanceira for the competence month of dtDe.
    ''' It returns the text "0" when nothing is found.
    ''' </summary>
    Function CI_NUMDEPABONO(ByVal dadosSelecaoFuncionario As Seleciona) As String
        Dim vldtCompetencia As String
        Dim rsIdentacaoVerba As VBLibrary.DAORecordset

        vldtCompetencia = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

        CI_NUMDEPABONO = "0"

        glbSQL = "SELECT * FROM FichaFinanceira "
        glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(fd_cdMatricula) & " AND sqContrato = " & CStr(fd_sqContrato)
        glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(vldtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND cdVerba = 1166"
        glbSQL = glbSQL & " AND (tpCalculo = 9 or tpCalculo = 10)" 'Cálculo, Cálculo Complementar


        ' Not applied to a successful creation gives False, which equals 0, so this block runs
        ' only when the recordset was opened.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsIdentacaoVerba)) = 0 Then
            If rsIdentacaoVerba.EOF = False Then
                CI_NUMDEPABONO = rsIdentacaoVerba("vlComplemento").Value
            Else
                rsIdentacaoVerba.Close()
            End If
        End If


    End Function

    ''' <summary>
    ''' Returns nrSequencia of the first indicator row linked to the current contract. It returns 0,
    ''' the Double default, when there is none.
    ''' </summary>
    Function CI_NRSEQIFUNCIONAL() As Double
        Dim rsCI_NRSEQIFUNCIONAL As VBLibrary.DAORecordset

        ' The inner joins keep only indicators whose group exists in indicadorfuncionalgrupo and
        ' whose sequence exists in IndicadorFuncionalSequencia.
        glbSQL = "SELECT indicadorfuncionalfuncionario.nrsequencia FROM indicadorfuncional, indicadorfuncionalgrupo, indicadorfuncionalfuncionario, IndicadorFuncionalSequencia"
        glbSQL = glbSQL & " WHERE indicadorfuncionalgrupo.cdgrupoindicador = indicadorfuncional.cdgrupoindicador"
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.cdIndicador = indicadorfuncional.cdIndicador"
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.cdmatricula = " & fd_cdMatricula
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.sqcontrato = " & fd_sqContrato
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.nrsequencia = IndicadorFuncionalSequencia.nrsequencia"


        ' The result of the call is not checked, so the EOF test below assumes the recordset was
        ' created.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsCI_NRSEQIFUNCIONAL)

        If rsCI_NRSEQIFUNCIONAL.EOF = False Then
            CI_NRSEQIFUNCIONAL = rsCI_NRSEQIFUNCIONAL("nrSequencia").Value
        End If

        rsCI_NRSEQIFUNCIONAL.Close()


    End Function

    ''' <summary>
    ''' Describes the employment regime of the contract's link type as text. E gives Estatutário, C
    ''' gives Celetista, and any other code gives Indefinido.
    ''' </summary>
    Function CI_dsTpRegimeContrato() As String
        ' This local glbSQL hides the module-level one, so this function leaves the shared SQL
        ' text unchanged.
        Dim glbSQL As String = ""
        Dim rsCIs As VBLibrary.DAORecordset

        'Tratamento de erro
        Try

            ' Assigned before the query so the result is "Indefinido" when there is no row, when
            ' opening fails, or when an error is caught.
            CI_dsTpRegimeContrato = "Indefinido"
            'Montando SQL
            glbSQL = "select top 1 "
            glbSQL = glbSQL & "  dsTpRegimeContrato = CASE tpRegimeContrato"
            glbSQL = glbSQL & "        WHEN 'E'  THEN 'Estatutário'"
            glbSQL = glbSQL & "        WHEN 'C'  THEN 'Celetista'"
            glbSQL = glbSQL & "        ELSE  'Indefinido'"
            glbSQL = glbSQL & "  END"
            glbSQL = glbSQL & "  from VinculoEmpregaticio"
            ' The subquery takes TOP 1 from Funcionario, so the comparison gets a single link code
            ' even if several rows match.
            glbSQL = glbSQL & "  where CdVinculoEmpregaticio = (SELECT TOP 1 cdVinculoEmpregaticio FROM Funcionario WHERE cdmatricula = " & fd_cdMatricula & " AND sqContrato = " & fd_sqContrato & ") "

            'Executando consulta
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsCIs)) = 0 Then
                'Verificando se possui registros
                If Not rsCIs.EOF Then
                    CI_dsTpRegimeContrato = rsCIs("dsTpRegimeContrato").Value
                End If
                rsCIs.Close()
            End If

        Catch ex As Exception
            ' Errors are shown to the user with style 16 instead of being raised, and the function
            ' then returns its default.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Writes the snapshot's nrDiasTrabalhados in words and keeps only the text before the word
    ''' starting with "rea". It returns "" when the snapshot is at EOF.
    ''' </summary>
    Private Function CI_dsNrDiasTrabalhados(ByVal Index As Object) As String
        Dim vlnrDiasTrabalhados As String = ""

        CI_dsNrDiasTrabalhados = ""


        If glbMatrizSnapShot(Index).EOF = False Then
            vlnrDiasTrabalhados = glbGenericas.NumeroPorExtenso(glbMatrizSnapShot(Index)("nrDiasTrabalhados").Value, True)
            ' The length is the position of "rea" minus 2, which drops that word and the character
            ' before it. If "rea" starts at position 8, the first 6 characters are kept. The text
            ' must contain "rea" for the length to be valid.
            CI_dsNrDiasTrabalhados = Mid(vlnrDiasTrabalhados, 1, InStr(vlnrDiasTrabalhados, "rea", CompareMethod.Binary) - 2)
        End If


    End Function

    ''' <summary>
    ''' Passes the worked days and dtPeriodoInicial of the same snapshot row to
    ''' RetornaDiasPorExtenso and returns its text. It returns "" at EOF.
    ''' </summary>
    Private Function CI_dsNrDiasTrabalhadosDet(ByVal Index As Object) As String
        CI_dsNrDiasTrabalhadosDet = ""

        If glbMatrizSnapShot(Index).EOF = False Then

            CI_dsNrDiasTrabalhadosDet = RetornaDiasPorExtenso(glbMatrizSnapShot(Index)("nrDiasTrabalhados").Value, glbMatrizSnapShot(Index)("dtPeriodoInicial").Value)

        End If


    End Function

    ''' <summary>
    ''' Works like CI_dsNrDiasTrabalhados but uses the NrDiasAusencia column.
    ''' </summary>
    Private Function CI_dsNrDiasAusencia(ByVal Index As Object) As String
        Dim vlnrDiasAusencia As String = ""

        CI_dsNrDiasAusencia = ""


        If glbMatrizSnapShot(Index).EOF = False Then
            vlnrDiasAusencia = glbGenericas.NumeroPorExtenso(glbMatrizSnapShot(Index)("NrDiasAusencia").Value, True)
            ' The same cut applies: everything from the character before "rea" onward is removed.
            CI_dsNrDiasAusencia = Mid(vlnrDiasAusencia, 1, InStr(vlnrDiasAusencia, "rea", CompareMethod.Binary) - 2)
        End If


    End Function

    ''' <summary>
    ''' Works like CI_dsNrDiasTrabalhadosDet but for absence days.
    ''' </summary>
    Private Function CI_dsNrDiasAusenciaDet(ByVal Index As Object) As String
        CI_dsNrDiasAusenciaDet = ""

        If glbMatrizSnapShot(Index).EOF = False Then

            CI_dsNrDiasAusenciaDet = RetornaDiasPorExtenso(glbMatrizSnapShot(Index)("NrDiasAusencia").Value, glbMatrizSnapShot(Index)("dtPeriodoInicial").Value)

        End If


    End Function

    ''' <summary>
    ''' Uses the same four-table join as CI_NRSEQIFUNCIONAL but returns the indicator's
    ''' cdgrupoindicador, or 0 when no row is found.
    ''' </summary>
    Function CI_CDGRIFUNCIONAL() As Double
        Dim rsCI_CDGRIFUNCIONAL As VBLibrary.DAORecordset

        glbSQL = "SELECT indicadorfuncional.cdgrupoindicador FROM indicadorfuncional, indicadorfuncionalgrupo, indicadorfuncionalfuncionario, IndicadorFuncionalSequencia"
        glbSQL = glbSQL & " WHERE indicadorfuncionalgrupo.cdgrupoindicador = indicadorfuncional.cdgrupoindicador"
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.cdIndicador = indicadorfuncional.cdIndicador"
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.cdmatricula = " & fd_cdMatricula
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.sqcontrato = " & fd_sqContrato
        glbSQL = glbSQL & " AND indicadorfuncionalfuncionario.nrsequencia = IndicadorFuncionalSequencia.nrsequencia"


        ' As in CI_NRSEQIFUNCIONAL, the return value is ignored, and the recordset is used
        ' directly.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsCI_CDGRIFUNCIONAL)

        If rsCI_CDGRIFUNCIONAL.EOF = False Then
            CI_CDGRIFUNCIONAL = rsCI_CDGRIFUNCIONAL("cdgrupoindicador").Value
        End If

        rsCI_CDGRIFUNCIONAL.Close()


    End Function

    ''' <summary>
    ''' Same lookup as CI_NUMDEPABONO but for pay item 1158. The default is a non-breaking space
    ''' instead of "0".
    ''' </summary>
    Function CI_NRDEPIRRF(ByVal dadosSelecaoFuncionario As Seleciona) As String
        Dim vldtCompetencia As String
        Dim rsIdentacaoVerba As VBLibrary.DAORecordset

        vldtCompetencia = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

        ' ChrW(160) is a non-breaking space, so an empty field still has printable content.
        CI_NRDEPIRRF = ChrW(160)

        glbSQL = "SELECT * FROM FichaFinanceira "
        glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(fd_cdMatricula) & " AND sqContrato = " & CStr(fd_sqContrato)
        glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(vldtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND cdVerba = 1158"
        glbSQL = glbSQL & " AND (tpCalculo = 9 or tpCalculo = 10)" 'Cálculo, Cálculo Complementar


        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsIdentacaoVerba)) = 0 Then
            If rsIdentacaoVerba.EOF = False Then
                CI_NRDEPIRRF = rsIdentacaoVerba("vlComplemento").Value
            Else
                rsIdentacaoVerba.Close()
            End If
        End If


    End Function

    ''' <summary>
    ''' Two steps: read the contract's salary structure, group and band sequence from funcionario,
    ''' then fetch dsFaixaSalarial from SalarioFaixa for that combination.
    ''' </summary>
    Function CI_DESNUMSEQFAIXSAL() As String
        Dim rsFunci As VBLibrary.DAORecordset
        Dim rsSalarioF As VBLibrary.DAORecordset
        Dim seqFaixa As Integer

        CI_DESNUMSEQFAIXSAL = ChrW(160)

        glbSQL = "SELECT * FROM funcionario "
        glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(fd_cdMatricula) & " AND sqContrato = " & CStr(fd_sqContrato)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsFunci)) = 0 Then
            If rsFunci.EOF = False Then
                ' Only the band sequence is guarded by EOF. The structure and group codes are read
                ' from rsFunci in the next query.
                seqFaixa = rsFunci("nrSequenciaFaixa").Value
            End If

            glbSQL = "SELECT * FROM SalarioFaixa"
            glbSQL = glbSQL & " WHERE CdEstruturaSalarial = " & rsFunci("cdEstruturaSalarial").Value
            glbSQL = glbSQL & " AND NrSequenciaFaixa = " & seqFaixa
            ' All three keys must match a single SalarioFaixa row for a description to be
            ' returned. Otherwise the non-breaking space stays.
            glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & rsFunci("cdGrupoFaixaSalarial").Value

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsSalarioF)) = 0 Then
                If rsSalarioF.EOF = False Then
                    CI_DESNUMSEQFAIXSAL = rsSalarioF("dsFaixaSalarial").Value
                Else
                    rsFunci.Close()
                    rsSalarioF.Close()
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Same as CI_DESNUMSEQFAIXSAL except that the sequence comes from nrSequenciaFaixaLimite, the
    ''' contract's limit band.
    ''' </summary>
    Function CI_DESNUMSEQFAIXSALLIM() As String
        Dim rsFunci As VBLibrary.DAORecordset
        Dim rsSalarioF As VBLibrary.DAORecordset
        Dim seqFaixa As Integer

        CI_DESNUMSEQFAIXSALLIM = ChrW(160)

        glbSQL = "SELECT * FROM funcionario "
        glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(fd_cdMatricula) & " AND sqContrato = " & CStr(fd_sqContrato)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsFunci)) = 0 Then
            If rsFunci.EOF = False Then
                seqFaixa = rsFunci("nrSequenciaFaixaLimite").Value
            End If

            glbSQL = "SELECT * FROM SalarioFaixa"
            glbSQL = glbSQL & " WHERE CdEstruturaSalarial = " & rsFunci("cdEstruturaSalarial").Value
            glbSQL = glbSQL & " AND NrSequenciaFaixa = " & seqFaixa
            glbSQL = glbSQL & " AND cdGrupoFaixaSalarial = " & rsFunci("cdGrupoFaixaSalarial").Value

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsSalarioF)) = 0 Then
                If rsSalarioF.EOF = False Then
                    CI_DESNUMSEQFAIXSALLIM = rsSalarioF("dsFaixaSalarial").Value
                Else
                    rsFunci.Close()
                    rsSalarioF.Close()
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Reads vlComplemento of pay item 1004 for the competence month and returns it as a Double. It
    ''' returns 0 when no row exists.
    ''' </summary>
    Function CI_NUMDEPSALFAMILIA(ByVal dadosSelecaoFuncionario As Seleciona) As Double
        Dim vldtCompetencia As String
        Dim rsIdentacaoVerba As VBLibrary.DAORecordset

        ' The competence is built the same way as in CI_NUMDEPABONO, the first day of dtDe's
        ' month.
        vldtCompetencia = "01/" & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

        CI_NUMDEPSALFAMILIA = 0

        glbSQL = "SELECT * FROM FichaFinanceira "
        glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(fd_cdMatricula) & " AND sqContrato = " & CStr(fd_sqContrato)
        glbSQL = glbSQL & " AND dtCompetencia = #" & Format6(vldtCompetencia, "mm/dd/yyyy", 0, 0) & "# AND cdVerba = 1004"
        glbSQL = glbSQL & " AND (tpCalculo = 9 or tpCalculo = 10)" 'Cálculo, Cálculo Complementar


        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsIdentacaoVerba)) = 0 Then
            If rsIdentacaoVerba.EOF = False Then
                CI_NUMDEPSALFAMILIA = rsIdentacaoVerba("vlComplemento").Value
            Else
                rsIdentacaoVerba.Close()
            End If
        End If


    End Function


    ''' <summary>
    ''' Gets the contract's cargo and function codes from Funcionario, then returns dsFuncao from
    ''' CARGOFUNCAO for that pair.
    ''' </summary>
    Function CI_DESCFUNCAOCARGO() As String
        Dim rsCargoFunc As VBLibrary.DAORecordset
        Dim rsFunci As VBLibrary.DAORecordset
        Dim cdFunc As Short

        CI_DESCFUNCAOCARGO = ChrW(160)

        glbSQL = "SELECT * FROM Funcionario "
        glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(fd_cdMatricula) & " AND sqContrato = " & CStr(fd_sqContrato)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsFunci)) = 0 Then

            If rsFunci.EOF = False Then
                ' Val turns the stored code into a number before it is stored as Short. Text that
                ' does not start with digits gives 0.
                cdFunc = Val(rsFunci("cdFuncaoCargo").Value)
            Else
                ' With no contract row, the recordset is closed and the non-breaking space default
                ' is returned.
                rsFunci.Close()
                Exit Function
            End If

            glbSQL = "SELECT cdFuncao, dsfuncao FROM CARGOFUNCAO "
            ' The cargo code is read from the same Funcionario row that supplied the function
            ' code, so both keys belong to one contract.
            glbSQL = glbSQL & " WHERE Cdcargo = " & rsFunci("cdCargo").Value
            glbSQL = glbSQL & " AND  Cdfuncao = " & cdFunc


            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsCargoFunc)) = 0 Then
                If rsCargoFunc.EOF = False Then

                    CI_DESCFUNCAOCARGO = rsCargoFunc("dsFuncao").Value
                Else
                    rsCargoFunc.Close()

                End If
            End If

        End If
    End Function

    ''' <summary>
    ''' Follows the chain Funcionario, then Local, then LocalContabil, and returns the accounting
    ''' location's description.
    ''' </summary>
    Function CI_LOCALCONTABIL() As String
        Dim rsLocalC As VBLibrary.DAORecordset
        Dim rsFunci As VBLibrary.DAORecordset
        Dim rsLocal As VBLibrary.DAORecordset
        Dim valcd_z As Short
        Dim valcd_x As Short
        Dim valCdLocalContabil As String = ""

        CI_LOCALCONTABIL = ChrW(160)

        glbSQL = "SELECT distinct * FROM Funcionario "
        glbSQL = glbSQL & " WHERE cdMatricula = " & CStr(fd_cdMatricula) & " AND sqContrato = " & CStr(fd_sqContrato)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsFunci)) = 0 Then

            If rsFunci.EOF = False Then
                ' cdlocal of the contract's first row is the key for the Local lookup.
                valcd_z = rsFunci("cdlocal").Value
            Else
                rsFunci.Close()
                Exit Function
            End If

            glbSQL = "SELECT distinct * FROM Local "
            glbSQL = glbSQL & " WHERE  CdLocal = " & CStr(valcd_z)

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsLocal)) = 0 Then
                If rsLocal.EOF = False Then
                    ' Each step exits when its row is missing, so the result stays a non-breaking
                    ' space unless the whole chain resolves.
                    valcd_x = rsLocal("cdLocalContabil").Value
                Else
                    rsLocal.Close()
                    Exit Function
                End If

                glbSQL = "SELECT DISTINCT * FROM LocalContabil "
                glbSQL = glbSQL & " WHERE  CdLocalContabil = " & CStr(valcd_x)

                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsLocalC)) = 0 Then

                    If rsLocalC.EOF = False Then
                        valCdLocalContabil = rsLocalC("DsLocalContabil").Value
                    Else
                        rsLocalC.Close()
                        Exit Function
                    End If
                    ' An empty description also keeps the non-breaking space, so the field never
                    ' comes back as an empty string.
                    If valCdLocalContabil <> "" Then
                        CI_LOCALCONTABIL = valCdLocalContabil
                    End If
                    rsFunci.Close()
                End If
            End If
        End If

    End Function

#End Region

End Module
