' Looks up descriptive text for codes in reference tables, and validates rows of the
' correspondence grids used when moving an employee from one company database to another. Each
' Procura helper opens a forward-only read-only recordset through supCreateRecordset, either on
' the databases passed in or on the fixed destination globals, and returns the first matching
' description or an empty string. The Valida handlers fill the shared glf...Corr arrays: columns 1
' and 2 hold the source code and description, columns 3 and 4 the destination code and
' description. TrgCorr is then refreshed. TemTransferencia and RetornaVersao read HistoricoLotacao
' and VersaoBanco in the current company database.
#Region "Imports"

Imports Microsoft.VisualBasic
Imports Torravo.Comum
Imports Torravo.Comum.modComum
Imports Torravo.Comum.modRotinas
Imports Torravo.Comum.clrEnumeradores
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports SULibrary.clrSUVariaveisGlobais
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.frmSUSQLZoom
Imports SULibrary.clrSUProgressBar
Imports SULibrary.clrSUGroup
Imports SULibrary.clrSUPeriodo
Imports SULibrary.clrSUExtenso
Imports SULibrary.clrSUMensagem
Imports SULibrary.clrSUTelaCheia
Imports SULibrary.clrSUCalculator
Imports SULibrary.clrSUEtiqueta
Imports SULibrary.clrSUTabControl
Imports SULibrary.clrSUComboBox
Imports SULibrary.clrSUTable
Imports SULibrary.clrSUGrid
Imports SULibrary.clrSUGridLine
Imports SULibrary.clrSUControlador
Imports SULibrary.frmSUAjuda
Imports SULibrary.frmSUPesquisa

#End Region

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

#Region "Declaraçao de Eventos"

#End Region

#Region "Declaraçao de Variáveis"

#End Region

#Region "NOVO"

#Region "ProcuraLocal1"

    ''' <summary>
    ''' Returns the dsLocal of the Local row whose CdLocal equals PLocal, searched in whichever
    ''' database pair the caller passes, so the same routine serves source and destination lookups.
    ''' It returns an empty string both when the recordset cannot be opened and when no row matches,
    ''' so callers cannot tell those cases apart.
    ''' </summary>
    Private Function ProcuraLocal1(PLocal As Short, PEmpresa As DAODatabase,
                                   PEmpresaODBC As DAODatabase) As String

        Dim lLocal As DAORecordset

        If Not supCreateRecordset("SELECT dsLocal FROM Local WHERE CdLocal = " & PLocal, 0, PEmpresa,
                             PEmpresaODBC, TipoRecordset.SQLOpenRecordsetForwardRO,
                             glbPlataforma, lLocal) Then
            ProcuraLocal1 = ""
            Exit Function
        End If

        With lLocal
            ' Exit Function inside the Try still runs the Finally block, so the recordset is
            ' closed on both the found and not-found paths.
            Try
                If Not .EOF Then
                    ProcuraLocal1 = .Fields("dsLocal").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        ' Reached only when the recordset opened but was at EOF, meaning no Local row has that
        ' code.
        ProcuraLocal1 = ""

    End Function

#End Region

#Region "ProcuraLocalDestino"

    ''' <summary>
    ''' Same lookup as ProcuraLocal1, but always against glfDatabaseEmpresaDestino and its ODBC
    ''' pair. Callers cannot point it at the source company.
    ''' </summary>
    Private Function ProcuraLocalDestino(PLocal As Short) As String

        Dim lLocal As DAORecordset

        If Not supCreateRecordset("SELECT dsLocal FROM Local WHERE cdLocal = " & PLocal, 0, glfDatabaseEmpresaDestino,
                             glfDataBaseEmpresaDestinoODBC, TipoRecordset.SQLOpenRecordsetForwardRO,
                             glbPlataforma, lLocal) Then
            ProcuraLocalDestino = ""
            Exit Function
        End If

        With lLocal
            Try
                If Not .EOF Then
                    ProcuraLocalDestino = .Fields("dsLocal").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        ProcuraLocalDestino = ""

    End Function

#End Region

#Region "ProcuraLogradouroDestino"

    ''' <summary>
    ''' Logradouro is keyed by country, state, municipality and street code together, and all four
    ''' must match. The name comes from NaLogradouro, and an empty string comes back on a failed
    ''' open or no match.
    ''' </summary>
    Private Function ProcuraLogradouroDestino(PPais As Short, PUF As Short, PMunicipio As Integer,
                                              PLogradouro As Short) As String

        Dim lLogradouro As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT 
                NaLogradouro
            FROM Logradouro
            WHERE cdPais = {0}
            	AND cdUF = {1}
            	AND cdMunicipio = {2}
            	AND cdLogradouro = {3}",
                PPais, PUF, PMunicipio, PLogradouro),
                0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                TipoRecordset.SQLOpenRecordsetForwardRO, glbPlataforma, lLogradouro) Then
            ProcuraLogradouroDestino = ""
            Exit Function
        End If

        With lLogradouro
            Try
                If Not .EOF Then
                    ProcuraLogradouroDestino = .Fields("NaLogradouro").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        ProcuraLogradouroDestino = ""

    End Function

#End Region

#Region "ProcuraMediaDestino"

    ''' <summary>
    ''' Returns dsTipoMedia for the given CdTipoMedia from the destination database, or an empty
    ''' string.
    ''' </summary>
    Private Function ProcuraMediaDestino(PMedia As Short) As String

        Dim lMedia As DAORecordset

        If Not supCreateRecordset("SELECT dsTipoMedia FROM TipoMedia WHERE CdTipoMedia = " & PMedia, 0,
                             glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                             TipoRecordset.SQLOpenRecordsetForwardRO,
                             glbPlataforma, lMedia) Then
            ProcuraMediaDestino = ""
            Exit Function
        End If

        With lMedia
            Try
                If Not .EOF Then
                    ProcuraMediaDestino = .Fields("dsTipoMedia").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        ProcuraMediaDestino = ""

    End Function

#End Region

#Region "ProcuraNumeroSequenciaDestino"

    ''' <summary>
    ''' Derives the contract sequence to use in the destination company for a matricula. No
    ''' Funcionario row, or more than one row, yields "1". Exactly one row yields that row's
    ''' sqContrato. Failure to open the recordset yields an empty string.
    ''' </summary>
    Private Function ProcuraNumeroSequenciaDestino(PMatricula As Integer) As String

        Dim lContrato As DAORecordset

        If Not supCreateRecordset("SELECT CdMatricula, sqContrato " &
                              "FROM Funcionario WHERE cdMatricula = " & PMatricula, 0,
                             glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                             TipoRecordset.SQLOpenRecordsetForwardRO, glbPlataforma, lContrato) Then
            ProcuraNumeroSequenciaDestino = ""
        ElseIf lContrato.RecordCount = 0 Then
            ' A matricula unknown in the destination starts at contract sequence 1.
            ProcuraNumeroSequenciaDestino = "1"
        Else
            With lContrato
                Try
                    If .RecordCount > 0 Then
                        ' With several contracts for the same matricula no single sqContrato is
                        ' chosen, and "1" is returned instead. For example, two rows give "1",
                        ' while one row with sqContrato 3 gives "3".
                        If .RecordCount > 1 Then
                            ProcuraNumeroSequenciaDestino = "1"
                            Exit Function
                        End If
                        ProcuraNumeroSequenciaDestino = .Fields("sqContrato").Value
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
            End With
            ProcuraNumeroSequenciaDestino = ""
        End If

    End Function

#End Region

#Region "ProcuraPessoaDestino"

    ''' <summary>
    ''' Joins Pessoa to Funcionario on cdPessoa to get the employee's name for a matricula in the
    ''' destination database. Only the first joined row is read.
    ''' </summary>
    Private Function ProcuraPessoaDestino(PMatricula As Integer) As String

        Dim lPessoa As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT 
                Pessoa.NmFuncionario
            FROM Pessoa, Funcionario
            WHERE funcionario.cdMatricula = {0}
            	AND Pessoa.cdPessoa = funcionario.cdPessoa",
                PMatricula),
                0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                TipoRecordset.SQLOpenRecordsetForwardRO, glbPlataforma, lPessoa) Then
            ProcuraPessoaDestino = ""
            Exit Function
        End If

        With lPessoa
            Try
                If Not .EOF Then
                    ProcuraPessoaDestino = .Fields("nmFuncionario").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        ProcuraPessoaDestino = ""

    End Function

#End Region

#Region "ProcuraCargoFaixaForm"

    ''' <summary>
    ''' Builds the salary-band key for a cargo. When PNivel is positive, the cargo, level, structure
    ''' and group must first exist in CargoSalarioFaixa, or an empty string is returned. Then the
    ''' band is read from SalarioFaixa by structure, group and sequence, which does not use the
    ''' cargo at all.
    ''' </summary>
    Private Function ProcuraCargoFaixaForm(pCargo As Short, PNivel As Short, PEstrutura As Short,
                                           PGrupoFaixaSalarial As Short, PSequenciaFaixa As Short,
                                           PEmpresa As DAODatabase, PEmpresaODBC As DAODatabase) As String
        Dim rss As DAORecordset

        ' A level of zero or less skips the CargoSalarioFaixa existence check, so only the
        ' SalarioFaixa lookup decides the result.
        If PNivel > 0 Then
            If Not supCreateRecordset(String.Format("SELECT *
                FROM CargoSalarioFaixa
                WHERE cdCargo = {0}
                	AND nrNIvelCargo = {1}
                	AND cdEstruturaSalarial = {2}
                	AND cdGrupoFaixaSalarial = {3}",
                    pCargo, PNivel, PEstrutura, PGrupoFaixaSalarial),
                    0, PEmpresa, PEmpresaODBC, TipoRecordset.SQLOpenRecordsetForwardRO,
                    glbPlataforma, rss) Then
                Return ""
            End If
            With rss
                Try
                    ' Returning from inside the Try still closes rss in the Finally before the
                    ' second query reuses the variable.
                    If .EOF Then Return ""
                Finally
                    .Close()
                End Try
            End With
        End If

        ' Procura no nível de faixa o valor
        If Not supCreateRecordset(String.Format("SELECT *
            FROM SalarioFaixa
            WHERE cdEstruturaSalarial = {0}
            	AND cdGrupoFaixaSalarial = {1}
            	AND nrSequenciaFaixa = {2}",
                PEstrutura, PGrupoFaixaSalarial, PSequenciaFaixa),
                0, PEmpresa, PEmpresaODBC, TipoRecordset.SQLOpenRecordsetForwardRO,
                glbPlataforma, rss) Then
            Return ""
        End If
        With rss
            Try
                If Not .EOF Then
                    ' Code and description are joined with "@", so callers can split them. For
                    ' example, cdFaixaSalarial 4 with dsFaixaSalarial "Faixa B" gives "4@Faixa B".
                    Return .Fields("cdFaixaSalarial").Value & "@" & .Fields("dsFaixaSalarial").Value
                End If
            Finally
                .Close()
            End Try
        End With

    End Function

#End Region

#Region "ProcuraSindicato"

    ''' <summary>
    ''' Returns DsSindicato for the code from the database pair supplied. Valida_Sindicato calls it
    ''' with the source pair for column 1 and the destination pair for column 3.
    ''' </summary>
    Private Function ProcuraSindicato(PSindicato As Short, PEmpresa As DAODatabase,
                                      PEmpresaODBC As DAODatabase) As String

        Dim lSindicato As DAORecordset

        If Not supCreateRecordset("SELECT dsSindicato FROM Sindicato WHERE CdSindicato = " & PSindicato, 0,
                             PEmpresa, PEmpresaODBC,
                             TipoRecordset.SQLOpenRecordsetForwardRO,
                             glbPlataforma, lSindicato) Then
            ProcuraSindicato = ""
            Exit Function
        End If

        With lSindicato
            Try
                If Not .EOF Then
                    ProcuraSindicato = .Fields("DsSindicato").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        ProcuraSindicato = ""

    End Function

#End Region

#Region "ProcuraTempo"

    ''' <summary>
    ''' Returns the dsFaixa of a FaixaTempo row from the supplied database pair, or an empty string
    ''' when nothing is found or the query fails.
    ''' </summary>
    Private Function ProcuraTempo(PTempo As Short, PEmpresa As DAODatabase,
                                  PEmpresaODBC As DAODatabase) As String

        Dim lTempo As DAORecordset

        If Not supCreateRecordset("SELECT dsFaixa FROM FaixaTempo WHERE CdFaixa = " & PTempo, 0,
                             PEmpresa, PEmpresaODBC,
                             TipoRecordset.SQLOpenRecordsetForwardRO,
                             glbPlataforma, lTempo) Then
            ProcuraTempo = ""
            Exit Function
        End If

        With lTempo
            Try
                If Not .EOF Then
                    ProcuraTempo = .Fields("dsFaixa").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        ProcuraTempo = ""

    End Function

#End Region

#Region "ProcuraTipoFeriasDestino"

    ''' <summary>
    ''' Looks up the description of a holiday type in InstalacaoFerias of the destination database.
    ''' The code arrives as a string from the grid.
    ''' </summary>
    Private Function ProcuraTipoFeriasDestino(PTipo As String) As String

        Dim lTipo As DAORecordset

        ' An empty or single-space code is not queried and falls through to the empty result.
        If Not (PTipo = "" Or PTipo = " ") Then
            ' Val turns the text into a number and Str back into text. For example, "07" becomes "
            ' 7", and text with no leading digits such as "AB" becomes " 0", so the SQL always
            ' compares against a number.
            If Not supCreateRecordset("SELECT dsTipoFerias FROM InstalacaoFerias where cdTipoFerias = " & _
                                  Str(Val(PTipo)), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                 TipoRecordset.SQLOpenRecordsetForwardRO,
                                 glbPlataforma, lTipo) Then
                ProcuraTipoFeriasDestino = ""
                Exit Function
            End If

            With lTipo
                Try
                    If Not .EOF Then
                        ProcuraTipoFeriasDestino = .Fields("dsTipoFerias").Value
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

        ProcuraTipoFeriasDestino = ""

    End Function

#End Region

#Region "ProcuraVerbaDestino"

    ''' <summary>
    ''' Returns the destination dsVerba for a verba code. DsAbreviada is selected but not returned.
    ''' </summary>
    Private Function ProcuraVerbaDestino(PVerba As Short) As String

        Dim lVerba As DAORecordset

        If Not supCreateRecordset("SELECT DsVerba, DsAbreviada FROM Verba WHERE cdVerba = " & PVerba, 0,
                             glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                             TipoRecordset.SQLOpenRecordsetForwardRO,
                             glbPlataforma, lVerba) Then
            ProcuraVerbaDestino = ""
            Exit Function
        End If

        With lVerba
            Try
                If Not .EOF Then
                    ProcuraVerbaDestino = .Fields("dsVerba").Value
                    Exit Function
                End If
            Finally
                .Close()
            End Try
        End With

        ProcuraVerbaDestino = ""

    End Function

#End Region

#Region "ProcuraVinculoEmpregaticioDestino"

    ''' <summary>
    ''' Same blank check and Val/Str normalisation as ProcuraTipoFeriasDestino, applied to
    ''' VinculoEmpregaticio in the destination database. Every non-match ends in an empty string.
    ''' </summary>
    Private Function ProcuraVinculoEmpregaticioDestino(PVinculo As String) As String

        Dim lVinculo As DAORecordset

        If Not (PVinculo = "" Or PVinculo = " ") Then

            If Not supCreateRecordset("SELECT DsVinculoEmpregaticio " &
                                  "FROM VinculoEmpregaticio WHERE cdVinculoEmpregaticio = " &
                                   Str(Val(PVinculo)), 0,
                                  glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                  TipoRecordset.SQLOpenRecordsetForwardRO,
                                  glbPlataforma, lVinculo) Then
                ProcuraVinculoEmpregaticioDestino = ""
                Exit Function
            End If

            With lVinculo
                Try
                    If Not .EOF Then
                        ProcuraVinculoEmpregaticioDestino = .Fields("DsVinculoEmpregaticio").Value
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
            End With
            ProcuraVinculoEmpregaticioDestino = ""
        Else
            ProcuraVinculoEmpregaticioDestino = ""
        End If

    End Function

#End Region

#Region "RetornaVersao"

    ''' <summary>
    ''' Returns the lower of nrVersao and nrVersaoAnterior from the first VersaoBanco row of the
    ''' current company database, or -1 when nrVersao is null, the table cannot be read, or any
    ''' exception occurs. Before reading, it makes sure the two extra columns exist and have no
    ''' nulls.
    ''' </summary>
    Private Function RetornaVersao() As Integer

        Dim lVersao As DAORecordset
        Dim db As New DAOTableDef
        Dim fld As New DAOField

        Try
            ' The results of these four schema and data statements are not checked. Whether they
            ' succeed does not by itself change the returned value.
            supCreateRecordset("ALTER TABLE VersaoBanco " &
                               "ADD nrVersaoAnterior FLOAT NULL",
                               &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.SQLOpenRecordsetReadOnly,
                               glbPlataforma)
            supCreateRecordset("ALTER TABLE VersaoBanco " &
                               "ADD inAtualizouVerbas SMALLINT NULL",
                               &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.SQLOpenRecordsetReadOnly,
                               glbPlataforma)
            ' Backfilling nulls before the read keeps the comparison below from meeting a null
            ' nrVersaoAnterior on databases where the column was just added. A fresh column takes
            ' the current nrVersao, so both sides are equal.
            supCreateRecordset("update VersaoBanco set nrVersaoAnterior = nrVersao where " &
                               "nrVersaoAnterior is null",
                               &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.SQLOpenRecordsetReadOnly,
                               glbPlataforma)
            supCreateRecordset("update VersaoBanco set inAtualizouVerbas = 0 where " &
                               "inAtualizouVerbas is null",
                               &H80, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.SQLOpenRecordsetReadOnly,
                               glbPlataforma)

            ' Procura a versao do banco de dados da empresa
            If Not supCreateRecordset("Select * from VersaoBanco", 0, glbDataBaseEmpresa,
                                 glbDatabaseEmpresaODBC, TipoRecordset.SQLOpenRecordsetForwardRO,
                                 glbPlataforma, lVersao) Then
                GoTo TratErro
            End If
            With lVersao
                Try
                    ' A null current version is reported as -1, the same value used for errors.
                    If IsNull(.Fields("nrVersao").Value) Then
                        RetornaVersao = -1
                        Exit Function
                    End If

                    ' The smaller value is returned. For example, nrVersaoAnterior 12 and nrVersao
                    ' 14 return 12, and equal values of 14 return 14. The value is converted to
                    ' Integer on assignment.
                    If .Fields("nrVersaoAnterior").Value < .Fields("nrVersao").Value Then
                        RetornaVersao = .Fields("nrVersaoAnterior").Value
                    Else
                        RetornaVersao = .Fields("nrVersao").Value
                    End If
                Finally
                    .Close()
                End Try
            End With

            ' Normal exit. It skips TratErro so a valid version is not overwritten with -1.
            Exit Function
        Catch
        End Try
' Reached both through GoTo on a failed open and by falling out of the empty Catch.
TratErro:
        RetornaVersao = -1

    End Function

#End Region

#End Region

#Region "FORMULARIO Composição da Remuneração"

#Region "Valida Sindicatos"

    ''' <summary>
    ''' Validates one cell of the union correspondence grid. Column 1 takes the source code and
    ''' column 3 the destination code. Setting Cancel to True rejects the edited value, and any
    ''' exception is passed to supTrataErro.
    ''' </summary>
    Private Sub Valida_Sindicato(Row As Integer, Col As Short, Value As String, ByRef Cancel As Boolean)

        Try

            Select Case Col

                ' Source column. The code must exist in the current company database and must not
                ' already appear in another row.
                Case 1
                    If Not Value = "" Then
                        ' Value is a string but ProcuraSindicato takes a Short, so it is converted
                        ' implicitly. Non-numeric text raises an exception that ends in the Catch
                        ' below.
                        glfSindicatoCorr(Row).campo2 = ProcuraSindicato(Value, glbDataBaseEmpresa,
                                                                        glbDatabaseEmpresaODBC)
                        If glfSindicatoCorr(Row).campo2 = "" Then
                            supSMsgBox("Sindicato não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        'Verificar se este campo ja existe
                        For lIndice As Integer = 1 To VB6ArrayMethods.UBound6(glfSindicatoCorr, 1)
                            If Not glfSindicatoCorr(lIndice).campo1 = "" Then
                                ' Codes are compared numerically with Val, so "05" and "5" count
                                ' as duplicates. The row being edited is skipped, so re-entering
                                ' the same code on it is accepted.
                                If (Val(glfSindicatoCorr(lIndice).campo1) = Val(Value)) And _
                                    Not (lIndice = Row) Then
                                    supSMsgBox("Sindicato já informado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next lIndice
                        ' The code is stored only after both checks pass, and the refresh shows
                        ' the new description in TrgCorr.
                        glfSindicatoCorr(Row).campo1 = Value
                        TrgCorr.Refresh(0)
                    End If

                ' Destination column. The code must exist in the destination database, and there
                ' is no duplicate check here, so several source unions may map to the same
                ' destination union.
                Case 3
                    If Not Value = "" Then
                        glfCdLocalOrigemCorr = CShort(Val(Value))
                        glfSindicatoCorr(Row).campo4 = ProcuraSindicato(Value, glfDatabaseEmpresaDestino,
                                                                        glfDataBaseEmpresaDestinoODBC)
                        If glfSindicatoCorr(Row).campo4 = "" Then
                            supSMsgBox("Sindicato não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfSindicatoCorr(Row).campo3 = Value
                        TrgCorr.Refresh(0)
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Valida Tempos"

    ''' <summary>
    ''' Same two-column validation as Valida_Sindicato, applied to time bands in glfTempoCorr.
    ''' Column 1 is checked against the current company and for duplicates, and column 3 only
    ''' against the destination database.
    ''' </summary>
    Private Sub Valida_Tempos(Row As Integer, Col As Short, Value As String, ByRef Cancel As Boolean)

        Try

            Select Case Col

                Case 1
                    If Not Value = "" Then
                        glfTempoCorr(Row).campo2 = ProcuraTempo(Value, glbDataBaseEmpresa,
                                                                glbDatabaseEmpresaODBC)
                        If glfTempoCorr(Row).campo2 = "" Then
                            supSMsgBox("Faixa de Tempo não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        'Verificar se este campo ja existe
                        For lIndice As Integer = 1 To VB6ArrayMethods.UBound6(glfTempoCorr, 1)
                            If Not glfTempoCorr(lIndice).campo1 = "" Then
                                If (Val(glfTempoCorr(lIndice).campo1) = Val(Value)) And _
                                    Not (lIndice = Row) Then
                                    supSMsgBox("Faixa de Tempo já informada!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next lIndice
                        glfTempoCorr(Row).campo1 = Value
                        TrgCorr.Refresh(0)
                    End If

                ' The destination time band is only checked for existence, not for repetition
                ' across rows.
                Case 3
                    If Not Value = "" Then
                        glfTempoCorr(Row).campo4 = ProcuraTempo(Value,
                                                                glfDatabaseEmpresaDestino,
                                                                glfDataBaseEmpresaDestinoODBC)
                        If glfTempoCorr(Row).campo4 = "" Then
                            supSMsgBox("Faixa de Tempo não cadastrada!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfTempoCorr(Row).campo3 = Value
                        TrgCorr.Refresh(0)
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "TemTransferencia"

    ''' <summary>
    ''' Tells whether HistoricoLotacao already holds a company transfer ('E') for the selected
    ''' matricula, contract and transfer date, ignoring rows whose inServico is 'A'. It reads the
    ''' shared glfCdMatricula, glfSqContrato and glfDtTrans, so those must be set before the call.
    ''' </summary>
    Private Function TemTransferencia() As Short

        Dim lContratos As DAORecordset

        ' The date is written as mm/dd/yyyy inside quotes. For example, 5 March of a year is
        ' written as '03/05/' followed by that year's four digits.
        If Not supCreateRecordset(String.Format("SELECT CdMAtricula
            FROM HistoricoLotacao
            WHERE CdMatricula = {0}
            	AND SqContrato = {1}
            	AND inServico <> 'A'
            	AND TpTransferencia = 'E'
            	AND DtTransferencia = '{2}'", _
                Val(glfCdMatricula), Val(glfSqContrato), VB6Methods.Format6(glfDtTrans, "mm/dd/yyyy", 0, 0)), 0,
                               glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.SQLOpenRecordsetForwardRO,
                               glbPlataforma, lContratos) Then
            TemTransferencia = 0
            Exit Function
        End If

        With lContratos
            Try
                ' Not .EOF is a Boolean stored into a Short, so a match gives -1 and no match
                ' gives 0. A failed open also gives 0.
                TemTransferencia = Not .EOF
            Finally
                .Close()
            End Try
        End With

    End Function

#End Region

#Region "Valida Tipo de Férias"

    ''' <summary>
    ''' Validates one cell of the holiday-type correspondence grid in glfTipoFeriasCorr. Column 1
    ''' uses ProcuraTipoFerias and rejects repeated source codes, and column 3 checks the code in
    ''' the destination database. An empty description rejects the value in both columns.
    ''' </summary>
    Private Sub Valida_TipoFerias(Row As Integer, Col As Short, Value As String, ByRef Cancel As Boolean)

        Try

            Select Case Col

                Case 1
                    If Not Value = "" Then
                        glfTipoFeriasCorr(Row).campo2 = ProcuraTipoFerias(Value)
                        If glfTipoFeriasCorr(Row).campo2 = "" Then
                            supSMsgBox("Tipo de Férias não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        'Verificar se este campo ja existe
                        For lIndice As Integer = 1 To VB6ArrayMethods.UBound6(glfTipoFeriasCorr, 1)
                            If Not glfTipoFeriasCorr(lIndice).campo1 = "" Then
                                If (Val(glfTipoFeriasCorr(lIndice).campo1) = Val(Value)) And _
                                    Not (lIndice = Row) Then
                                    supSMsgBox("Tipo de Férias já informado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next lIndice
                        glfTipoFeriasCorr(Row).campo1 = Value
                        TrgCorr.Refresh(0)
                    End If

                Case 3
                    If Not Value = "" Then
                        glfCdLocalOrigemCorr = CShort(Val(Value))
                        ' The destination lookup normalises the code with Val and Str, and returns
                        ' an empty string for blank input, which is then rejected as not
                        ' registered.
                        glfTipoFeriasCorr(Row).campo4 = ProcuraTipoFeriasDestino(Value)
                        If glfTipoFeriasCorr(Row).campo4 = "" Then
                            supSMsgBox("Tipo de Férias não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        glfTipoFeriasCorr(Row).campo3 = Value
                        TrgCorr.Refresh(0)
                    End If

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#End Region

End Class
