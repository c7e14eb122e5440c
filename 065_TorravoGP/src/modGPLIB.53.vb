' Looks up descriptive text for registry codes (events, formulas, employees, places,
' organizational units, reasons, countries and salary bands) and returns it to callers as a String
' or number. Most functions follow one pattern: build SQL in the shared global glbSQL, open a
' forward-only recordset through supCreateRecordset, read the first row, then close it. Numeric
' keys go through Val before they reach the SQL text. Failed queries and missing rows leave the
' empty or zero default set at the start. Because glbSQL is shared module state, each call
' overwrites the text left by the previous one.
Imports Torravo.GP.modComum
Imports GARMETIX.GP.AcessoDados
Imports GARMETIX.GP.AcessoDados.DAORecordsetExtensions
Imports SULibrary
Imports VBLibrary

Partial Public Module modGPLIB

    ''' <summary>
    ''' Returns the level description for one event, occurrence and level triple, or "" when the
    ''' query fails or finds no row; Val turns non-numeric text such as "12a" into 12 and "abc" into
    ''' 0, so only numbers reach the SQL.
    ''' </summary>
    Public Function ProcuraEventoNivel(cdEvento As String, cdOcorrencia As String, cdNivel As String) As String
        Dim rs As DAORecordset

        ProcuraEventoNivel = ""
        glbSQL = "SELECT dsNivel FROM EventoOcorrenciaNivel " & _
                 "WHERE cdEvento = " & Val(cdEvento) & _
                 " AND cdOcorrencia = " & Val(cdOcorrencia) & _
                 " AND cdNivel = " & Val(cdNivel)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
                       glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraEventoNivel = rs("dsNivel").Value

        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Joins the occurrence description and its cycle number with an "@" separator, so a row with
    ''' description X and cycle 3 gives "X@3"; returns "" when nothing matches.
    ''' </summary>
    Public Function ProcuraEventoOcorrencia(cdEvento As String, cdOcorrencia As String) As String
        Dim rs As DAORecordset

        ProcuraEventoOcorrencia = ""
        glbSQL = "SELECT * FROM EventoOcorrencia WHERE cdEvento = " & Val(cdEvento) & " AND cdOcorrencia = " & Val(cdOcorrencia)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
                       glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraEventoOcorrencia = rs("dsOcorrencia").Value & "@" & rs("nrCiclo").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Reads the formula description from the company database rather than the general one used by
    ''' the event lookups.
    ''' </summary>
    Public Function ProcuraFormula(PFormula As String) As String
        Dim rs As DAORecordset

        ProcuraFormula = ""
        glbSQL = "Select DsFormula from Formula where cdFormula = " & Val(PFormula)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraFormula = rs("dsFormula").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Same key as ProcuraFormula but returns the formula's composition column instead of its
    ''' description.
    ''' </summary>
    Public Function ProcuraFormulaComposicao(PFormula As String) As String
        Dim rs As DAORecordset

        ProcuraFormulaComposicao = ""
        glbSQL = "Select * from Formula where cdFormula = " & Val(PFormula)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraFormulaComposicao = rs("dsComposicaoFormula").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Returns the verb's own formula code when it has a nonzero one; otherwise returns the first
    ''' free formula code from 9000 upward.
    ''' </summary>
    Public Function ProcuraFormulaVagaVT(PVerba As Short) As Short
        Dim rs As DAORecordset
        Dim PFormula As Short

        ProcuraFormulaVagaVT = 0
        glbSQL = "SELECT cdFormula from Verba where cdFormula <> 0 and cdVerba = " & PVerba
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then ProcuraFormulaVagaVT = 0 : Exit Function
        ' A verb with a nonzero formula ends the search here, before the free-code scan runs.
        If Not rs.EOF Then
            ProcuraFormulaVagaVT = rs("CdFormula").Value
            rs.Close()
            Exit Function
        End If
        rs.Close()
        ' The scan walks codes above 8999 in ascending order and stops at the first gap: for
        ' existing codes 9000, 9001 and 9003 it matches 9000 and 9001, then 9002 differs from
        ' 9003, so 9002 is returned. With no such codes it returns 9000.
        PFormula = 9000
        glbSQL = "SELECT cdFormula from Formula where cdFormula > 8999 order by cdFormula"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then
            rs.Close()
            Exit Function
        End If
        ' The gap test depends on the ORDER BY and on each code appearing once, since PFormula
        ' rises by exactly one per matching row.
        Do While Not rs.EOF
            If PFormula = rs("CdFormula").Value Then
                PFormula = PFormula + 1
                rs.MoveNext()
            Else
                Exit Do
            End If
        Loop
        rs.Close()
        ProcuraFormulaVagaVT = PFormula

    End Function
    ''' <summary>
    ''' Returns the CPF of the employee with this registration and contract sequence, joined to
    ''' Pessoa through cdPessoa.
    ''' </summary>
    Public Function ProcuraCPFFuncionario(PMatricula As String, pSqContrato As String) As String
        Dim rs As DAORecordset

        ProcuraCPFFuncionario = ""
        glbSQL = "Select cdMatricula,funcionario.cdPessoa,nmPessoa, nrCPF from Funcionario,Pessoa "
        glbSQL = glbSQL & " where cdMatricula = " _
                        & Val(PMatricula) & " And sqContrato = " & Val(pSqContrato)
        glbSQL = glbSQL & " and  Pessoa.cdPessoa = Funcionario.cdPessoa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ' Concatenating with "" forces the field value into a String before it is returned.
            ProcuraCPFFuncionario = "" & rs("nrCPF").Value

            ' The CPF is found first and then cleared when LIB_PermiteLotacao rejects this person
            ' and contract, so the caller gets the same "" as for an unknown employee.
            If Not LIB_PermiteLotacao(rs("cdPessoa").Value, 0, Val(PMatricula), Val(pSqContrato)) Then ProcuraCPFFuncionario = ""

        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Same join and LIB_PermiteLotacao check as ProcuraCPFFuncionario, returning the person's name
    ''' instead of the CPF.
    ''' </summary>
    Public Function ProcuraFuncionario(PMatricula As String, pSqContrato As String) As String
        Dim rs As DAORecordset

        ProcuraFuncionario = ""
        glbSQL = "Select cdMatricula,funcionario.cdPessoa,nmPessoa from Funcionario,Pessoa "
        glbSQL = glbSQL & " where cdMatricula = " & Val(PMatricula) & " And sqContrato = " & Val(pSqContrato)
        glbSQL = glbSQL & " and  Pessoa.cdPessoa = Funcionario.cdPessoa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraFuncionario = rs("NmPessoa").Value

            If Not LIB_PermiteLotacao(rs("cdPessoa").Value, 0, Val(PMatricula), Val(pSqContrato)) Then ProcuraFuncionario = ""

        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Returns the occurrence code of the person's functional event whose event code is the global
    ''' glbcdEventoInstrucao, or 0 when there is none; the result is typed Object, so callers
    ''' receive the raw field value.
    ''' </summary>
    Function procuraInstrucaoPessoa(lPessoa As String) As Object
        Dim rs As DAORecordset

        procuraInstrucaoPessoa = 0
        glbSQL = "SELECT * FROM EventoFuncional where cdPessoa = " & Val(lPessoa) & " AND cdEvento = " & glbcdEventoInstrucao
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            procuraInstrucaoPessoa = rs("cdOcorrencia").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Blank or whitespace-only codes return String.Empty without touching the database.
    ''' </summary>
    Public Function ProcuraLocal(codigoLocal As String) As String
        If String.IsNullOrWhiteSpace(codigoLocal) Then
            Return String.Empty
        End If

        Dim rs As DAORecordset = Nothing
        Try
            ' Runs through funConsultaSQLEx on the company ODBC connection only, with the SQL
            ' built inline rather than in glbSQL; when no row matches, the return value is never
            ' assigned.
            funConsultaSQLEx($"
SELECT
    dsLocal
FROM Local 
WHERE cdLocal = {Val(codigoLocal)}
", 512, glbDatabaseEmpresaODBC, rs)
            If (Not rs.EOF) Then
                ProcuraLocal = rs("dsLocal").Value
            End If
        Finally
            ' The Finally block closes the recordset even when the query or the field read throws.
            rs.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Returns the local's description only if it has a lotação in the principal organogram and has
    ''' no deactivation date; empty or single-space input exits before any assignment, returning the
    ''' function's default value.
    ''' </summary>
    Public Function ProcuraLocalLotacao(PLocal As String) As String
        Dim rs As DAORecordset

        If PLocal = "" Or PLocal = " " Then Exit Function

        ProcuraLocalLotacao = ""
        glbSQL = "Select Lotacao.cdLocal, dsLocal, cdLotacao, nmLotacao from Local, Lotacao"
        ' When LIB_UsuarioLocal is on, UsuarioLocal is added to the FROM list here and filtered
        ' further down, so only locals linked to the current user glbCdUsuario are found.
        If LIB_UsuarioLocal Then
            glbSQL = glbSQL & ", UsuarioLocal"
        End If
        glbSQL = glbSQL & " Where Lotacao.cdLocal = Local.cdLocal"
        glbSQL = glbSQL & " And Local.cdLocal = " & Val(PLocal)

        ' Restricting to glbcdOrganogramaPrincipal keeps lotações from other organograms from
        ' matching the same local.
        glbSQL = glbSQL & " And cdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & " And dtDesativacaoLocal is null"

        If LIB_UsuarioLocal Then
            glbSQL = glbSQL & " and UsuarioLocal.cdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " and UsuarioLocal.cdLocal = Local.cdLocal"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraLocalLotacao = rs("dsLocal").Value
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Street lookup keyed by all four codes: country, state, municipality and street.
    ''' </summary>
    Public Function ProcuraLogradouro(PPais As String, PUF As String, PMunicipio As String, PLogradouro As String) As String
        Dim rs As DAORecordset

        ProcuraLogradouro = ""
        glbSQL = "SELECT NaLogradouro FROM Logradouro where cdPais=" & Val(PPais)
        glbSQL = glbSQL & " and cdUF=" & Val(PUF)
        glbSQL = glbSQL & " and cdMunicipio=" & Val(PMunicipio)
        glbSQL = glbSQL & " and cdLogradouro = " & Val(PLogradouro)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraLogradouro = rs("NaLogradouro").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Both the organogram and the lotação code are taken from the first five characters of the
    ''' argument; CShort raises an exception when those characters are not numeric.
    ''' </summary>
    Public Function ProcuraLotacao(PLotacao As String) As String
        Dim rs As DAORecordset, POrganograma As Short, cdLotacao As Short

        POrganograma = CShort(Mid(PLotacao, 1, 5))
        cdLotacao = CShort(Mid(PLotacao, 1, 5))
        ProcuraLotacao = ""
        ' cdLotacao is compared as a quoted text literal here, unlike the organogram, which is
        ' compared as a number.
        glbSQL = "Select NmLotacao from Lotacao where CdOrganograma = " & POrganograma & " and cdLotacao = '" & cdLotacao & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraLotacao = rs("nmLotacao").Value
        End If
        rs.Close()

    End Function
    Public Function ProcuraLotacaoOrganograma(POrganograma As String, PLotacao As String) As String
        Dim rs As DAORecordset

        ProcuraLotacaoOrganograma = ""
        ' The lotação code is kept as text and embedded between double quotes, with each inner
        ' double quote doubled so it stays inside the literal: A"B becomes "A""B".
        glbSQL = "Select NmLotacao from Lotacao where CdOrganograma = " & Val(POrganograma) & " and cdLotacao = """ & Replace(PLotacao, """", """""") & """"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraLotacaoOrganograma = rs("nmLotacao").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Looks the lotação up in the ICLotacaoOrganograma table for one exercise year; the level
    ''' filter is added only when PNrNivel is not blank, otherwise any level with that code can
    ''' match.
    ''' </summary>
    Public Function ProcuraLotacaoOrganogramaIC(POrganograma As String, PLotacao As String, PNrAno As String, PNrNivel As String) As String
        Dim rs As DAORecordset

        ProcuraLotacaoOrganogramaIC = ""
        glbSQL = "Select NmLotacao from ICLotacaoOrganograma where NrAnoExercicio = " & Val(PNrAno) & " AND CdOrganograma = " & Val(POrganograma) & " and cdLotacao = """ & Replace(PLotacao, """", """""") & """"
        If Trim(PNrNivel) <> "" Then
            glbSQL = glbSQL & " AND nrNivel = " & Val(PNrNivel)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraLotacaoOrganogramaIC = rs("nmLotacao").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Returns the organogram mask from ICTipo; a year that evaluates to 0 (blank or non-numeric)
    ''' drops the year filter, and then whichever matching row comes first is used.
    ''' </summary>
    Public Function ProcuraMascaraLotacaoIC(ParOrganograma As String, PNrAno As String) As String
        Dim rs As DAORecordset

        ProcuraMascaraLotacaoIC = ""
        glbSQL = "select * from ICTipo where cdOrganogramaContabil = " & Val(ParOrganograma)
        If Val(PNrAno) <> 0 Then
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Val(PNrAno)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraMascaraLotacaoIC = rs("dsMascaraOrganograma").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' By default reasons flagged inSistema = 'S' are excluded; pass inSistema True to include
    ''' them. The query runs on the general database, not the company one.
    ''' </summary>
    Public Function ProcuraMotivo(pMotivo As String, Optional inSistema As Boolean = False) As String
        Dim rs As DAORecordset

        ProcuraMotivo = ""
        glbSQL = "Select DsMotivo from MotivoEvolucao where CdMotivo = " & Val(pMotivo)
        If Not inSistema Then
            glbSQL = glbSQL & " and inSistema <> 'S'"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
                       glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraMotivo = rs("dsMotivo").Value
        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Municipality name keyed by country, state and municipality codes on the general database.
    ''' </summary>
    Public Function ProcuraMunicipio(ByVal cdPais As String, ByVal cdUF As String, ByVal cdMunicipio As String) _
           As String
        Dim rs As DAORecordset

        ProcuraMunicipio = ""
        glbSQL = "SELECT nmMunicipio FROM Municipio " & _
                 "WHERE cdPais = " & Val(cdPais) & " and cdUF = " & Val(cdUF) & " and cdMunicipio = " & Val(cdMunicipio)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
                       glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraMunicipio = rs("nmMunicipio").Value

        End If
        rs.Close()

    End Function

    ''' <summary>
    ''' Level description for an organogram and level pair from the company database.
    ''' </summary>
    Public Function ProcuraNivel(POrganograma As String, PNivel As String) As String
        Dim rs As DAORecordset

        ProcuraNivel = ""
        glbSQL = "SELECT * FROM Nivel where cdOrganograma = " & Val(POrganograma) & " and cdNivel = " & Val(PNivel)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraNivel = rs("dsNivel").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Encodes the result as a flag or a value: "F" when the registration has no contract, "S" when
    ''' it has more than one, otherwise that single contract's sequence. A failed query exits before
    ''' any assignment.
    ''' </summary>
    Public Function ProcuraNumeroSequencia(PMatricula As String) As String
        Dim rs As DAORecordset

        glbSQL = "SELECT CdMatricula, sqContrato FROM Funcionario where cdMatricula = " & Val(PMatricula)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If rs.RecordCount = 0 Then
            ProcuraNumeroSequencia = "F"
            rs.Close()
        Else
            If rs.RecordCount > 0 Then
                If rs.RecordCount > 1 Then
                    ProcuraNumeroSequencia = "S"
                Else
                    ProcuraNumeroSequencia = rs("Sqcontrato").Value
                End If
            End If
            rs.Close()
        End If

    End Function
    Public Function ProcuraOrganograma(POrganograma As String) As String
        Dim rs As DAORecordset

        ProcuraOrganograma = ""
        glbSQL = "SELECT * FROM Organograma where cdOrganograma = " & Val(POrganograma)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraOrganograma = rs("dsOrganograma").Value
        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Fills the global glbNiveis with the chain of lotações for a local, from the local's own
    ''' lotação up to level 1, each entry formatted as masked code, "-", name. Index 0 is never
    ''' filled.
    ''' </summary>
    Public Sub ProcuraOrgaoPai(PLocal As String, POrganograma As String)
        Dim rsOrganograma As DAORecordset, rs As DAORecordset, PLotacao As String
        Dim PMascara As String

        PLotacao = ""
        PMascara = ""
        ' Resetting the array first means a missing organogram or local leaves glbNiveis with no
        ' filled entries instead of the previous call's chain.
        ReDim glbNiveis(0)
        glbSQL = "Select CdOrganograma,DsMascara from Organograma where Organograma.CdOrganograma = " & Val(POrganograma)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rsOrganograma) Then Exit Sub
        ' A missing organogram is reported to the user with a message box, and the Sub then exits.
        If rsOrganograma.EOF Then
            supSMsgBox("Organograma Principal não cadastrado.", vbExclamation)
            Exit Sub
        End If
        glbSQL = "Select * from Lotacao where CdOrganograma = " & rsOrganograma("cdOrganograma").Value & " and cdLocal = " & Val(PLocal)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then
            rsOrganograma.Close()
            Exit Sub
        End If
        ' Only the first lotação found for the local starts the chain; a local with no lotação
        ' leaves glbNiveis reset.
        If Not rs.EOF Then
            Dim PNNivel As Short
            ReDim glbNiveis(1)
            PMascara = supEditaMascara(rs("cdLotacao").Value, rsOrganograma("dsMascara").Value)
            glbNiveis(1).dsNivel = PMascara & "-" & rs("nmLotacao").Value
            Do
                ' supDesceNivelMascara derives, from the current row's code and the organogram
                ' mask, the code looked up next; from the second pass on, the current row is the
                ' one found in the previous pass.
                PLotacao = supDesceNivelMascara(rs("cdLotacao").Value, rsOrganograma("dsMascara").Value)
                glbSQL = "Select * from Lotacao where CdOrganograma = " & rsOrganograma("cdOrganograma").Value & " and cdLotacao ='" & Replace(PLotacao, "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then
                    rsOrganograma.Close()
                    rs.Close()
                    Exit Sub
                End If
                ' A derived code with no lotação row ends the chain early.
                If rs.EOF Then
                    Exit Do
                End If
                PLotacao = rs("CdLotacao").Value
                PNNivel = rs("NrNivel").Value
                ' Each found lotação grows the array by one and fills the new last slot, so
                ' entries stay in lookup order.
                ReDim Preserve glbNiveis(VB6ArrayMethods.UBound6(glbNiveis, 1) + 1)
                PMascara = supEditaMascara(rs("cdLotacao").Value, rsOrganograma("dsMascara").Value)
                glbNiveis(VB6ArrayMethods.UBound6(glbNiveis, 1)).dsNivel = PMascara & "-" & rs("nmLotacao").Value
            Loop While PNNivel > 1
            rs.Close()
            rsOrganograma.Close()
        End If

    End Sub
    ''' <summary>
    ''' Country name from the general database.
    ''' </summary>
    Public Function ProcuraPais(cdPais As String) As String
        Dim rs As DAORecordset

        ProcuraPais = ""
        glbSQL = "SELECT nmPais FROM Pais WHERE cdPais = " & Val(cdPais)
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, _
                       glbDataBaseODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
        If Not rs.EOF Then
            ProcuraPais = rs("nmPais").Value

        End If
        rs.Close()

    End Function
    ''' <summary>
    ''' Non-numeric registrations return the default value without querying; numeric ones are
    ''' normalized through CInt before the lookup.
    ''' </summary>
    Public Function ProcuraPessoa(PMatricula As String) As String
        Dim rs As DAORecordset

        If VB6Methods.IsNumeric6(PMatricula) Then
            PMatricula = CInt(PMatricula)
            ProcuraPessoa = ""
            If Not supCreateRecordset("Select Pessoa.NmPessoa, Pessoa.cdPessoa, Funcionario.sqContrato from Pessoa, Funcionario
                   where funcionario.cdMatricula = " & Val(PMatricula) & "
                     and Pessoa.cdPessoa = funcionario.cdPessoa", 0, glbDataBaseEmpresa,
                       glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Function
            If Not rs.EOF Then
                ProcuraPessoa = rs("NmPessoa").Value
                ' Besides returning the name, sets the globals GlbSeq to the first row's contract
                ' sequence and GlbQtdMat to the recordset's row count, so callers can read both
                ' after the call.
                GlbSeq = rs("Sqcontrato").Value
                GlbQtdMat = rs.RecordCount

            End If
            rs.Close()
        End If

    End Function
    ''' <summary>
    ''' Delegates to clsGPLIB.ProcuraSalarioFaixa, pointing it at the company ODBC connection first.
    ''' </summary>
    Public Function ProcuraSalarioFaixa(PcdEstruturaSalarial As Short, PGrupoFaixaSalarial As Short, _
                                        PSequenciaFaixa As Short, Optional pDataCompetencia As String = "") As String

        'dados para calculo
        Dim FC As New clsGPLIB
        Dim vDtReferencia As String

        FC.DataBaseEmpresa = glbDatabaseEmpresaODBC

        'buscar salário da data da competência
        If pDataCompetencia = "" Then vDtReferencia = glbDtRef Else vDtReferencia = pDataCompetencia
        ' An empty competence date falls back to the global glbDtRef, so without a date the band
        ' salary is looked up for the current reference date.
        ProcuraSalarioFaixa = FC.ProcuraSalarioFaixa(PcdEstruturaSalarial, PGrupoFaixaSalarial, PSequenciaFaixa, vDtReferencia)

    End Function

End Module
