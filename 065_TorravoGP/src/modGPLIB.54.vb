' Looks up descriptions by numeric code in the main and company databases, rewrites the parameter
' table, picks the contract for the current registration number, and maintains the per-user table
' ConsultaFichaFinanceira in the company database. Every statement is built as text, in
' modSULIB.glbSQL or a local string, and run through supCreateRecordset. A recordset is read and
' closed only when that call returns False. Lookup codes pass through CodigoNumericoSQL first, so
' only a number in invariant format reaches the SQL text. CarregaTabelaConsultaFichaFinanceira
' fills the table, VerificaConsultaFichaFinanceira tests it and
' DeletaTabelaConsultaFichaFinanceira clears it, all keyed on glbCdUsuario and
' glbFichaFinanceirainModulo.
Imports Torravo.Login.CriaConexoes.modLoginDB
Imports Torravo.Login.CriaConexoes
Imports Torravo.Login
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.modComum
Imports System.Globalization

Partial Module modGPLIB

    ''' <summary>
    ''' Trims the input and accepts only an optional sign, digits and a decimal point, read in the
    ''' invariant culture, then writes the parsed Decimal back out as PCodigo. For example " 012 "
    ''' gives "12" and "-3" gives "-3". An input such as "1,5", "abc" or an all-blank string returns
    ''' False and leaves PCodigo unchanged.
    ''' </summary>
    Private Function CodigoNumericoSQL(PValor As String, ByRef PCodigo As String) As Boolean
        Dim VNumero As Decimal
        If Not Decimal.TryParse(Trim(PValor), NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint, CultureInfo.InvariantCulture, VNumero) Then
            Return False
        End If
        PCodigo = VNumero.ToString(CultureInfo.InvariantCulture)
        Return True
    End Function

    Public Function ProcuraTexto(Ptexto As String) As String
        Dim VSnapShot As DAORecordset
        Dim VCodigo As String = ""
        ProcuraTexto = ""
        ' A non-numeric code returns the empty result without running any query.
        If Not CodigoNumericoSQL(Ptexto, VCodigo) Then
            Exit Function
        End If
        modSULIB.glbSQL = "SELECT NmTexto FROM Texto where cdTexto = " & VCodigo

        If supCreateRecordset(modSULIB.glbSQL, 0, modSULIB.glbDatabase, glbDataBaseODBC, ts_ForwardOnly, glbPlataforma, VSnapShot) = False Then
            ' Only the first matching row's NmTexto is taken.
            If VSnapShot.RecordCount > 0 Then
                ProcuraTexto = VSnapShot![NmTexto].Value
            End If
            VSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns dsTipoFerias from InstalacaoFerias in the company database. Only "" and a single
    ''' space skip the lookup entirely. A longer blank string reaches CodigoNumericoSQL, fails
    ''' there, and returns the empty string.
    ''' </summary>
    Public Function ProcuraTipoFerias(PTipo As String) As String
        Dim VSnapShot As DAORecordset
        If Not (PTipo = "" Or PTipo = " ") Then
            Dim VCodigo As String = ""
            ProcuraTipoFerias = ""
            If Not CodigoNumericoSQL(PTipo, VCodigo) Then
                Exit Function
            End If
            ' All columns are selected, but only dsTipoFerias of the first row is read.
            modSULIB.glbSQL = "SELECT * FROM InstalacaoFerias where cdTipoFerias = " & VCodigo

            If supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_ForwardOnly, glbPlataforma, VSnapShot) = False Then
                If VSnapShot.EOF = False Then
                    ProcuraTipoFerias = VSnapShot![dsTipoFerias].Value
                End If
                VSnapShot.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' The empty string is set first, so blank, non-numeric and unmatched codes all return it; a
    ''' match returns NaTipoLogradouro from the main database.
    ''' </summary>
    Public Function ProcuraTpLogradouro(PTpLogradouro As String) As String
        Dim VSnapShot As DAORecordset
        ProcuraTpLogradouro = ""
        If Trim(PTpLogradouro) <> "" Then
            Dim VCodigo As String = ""
            If Not CodigoNumericoSQL(PTpLogradouro, VCodigo) Then
                Exit Function
            End If
            modSULIB.glbSQL = "SELECT NaTipoLogradouro FROM TipoLogradouro where cdTipoLogradouro = " & VCodigo

            If supCreateRecordset(modSULIB.glbSQL, 0, modSULIB.glbDatabase, glbDataBaseODBC, ts_ForwardOnly, glbPlataforma, VSnapShot) = False Then
                If VSnapShot.EOF = False Then
                    ProcuraTpLogradouro = VSnapShot![NaTipoLogradouro].Value
                End If
                VSnapShot.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Follows the same pattern as ProcuraTipoFerias, against VinculoEmpregaticio in the company
    ''' database, and returns DsVinculoEmpregaticio of the first matching row.
    ''' </summary>
    Public Function ProcuraVinculoEmpregaticio(PVinculo As String) As String
        Dim VSnapShot As DAORecordset
        If Not (PVinculo = "" Or PVinculo = " ") Then
            Dim VCodigo As String = ""
            ProcuraVinculoEmpregaticio = ""
            If Not CodigoNumericoSQL(PVinculo, VCodigo) Then
                Exit Function
            End If
            modSULIB.glbSQL = "SELECT * FROM VinculoEmpregaticio where cdVinculoEmpregaticio = " & VCodigo

            If supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_ForwardOnly, glbPlataforma, VSnapShot) = False Then
                If VSnapShot.EOF = False Then
                    ProcuraVinculoEmpregaticio = VSnapShot![DsVinculoEmpregaticio].Value
                End If
                VSnapShot.Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Sets NmPrefeitura and dtExpiracao to null, nrSerie to "9815" and NrUsuarios to 5. The
    ''' statement has no WHERE clause, so every row of Parametros receives these values.
    ''' </summary>
    Public Sub RegravaParametro()
        modSULIB.glbSQL = "UPDATE Parametros SET "
        modSULIB.glbSQL = modSULIB.glbSQL & "NmPrefeitura = null "
        ' The serial is passed through supDuplicaAspas and then wrapped in double quotes.
        modSULIB.glbSQL = modSULIB.glbSQL & ", nrSerie = " & Chr(34) & supDuplicaAspas("9815") & Chr(34)
        modSULIB.glbSQL = modSULIB.glbSQL & ", dtExpiracao = null"
        modSULIB.glbSQL = modSULIB.glbSQL & ", NrUsuarios = " & CStr(5)
        ' The return value is not checked; the empty If only runs the update.
        If supCreateRecordset(modSULIB.glbSQL, 0, modSULIB.glbDatabase, glbDataBaseODBC, ts_dbUpdate, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Loads the Funcionario rows for glbCdMatricula into GlbSnpFuncionario and sets glbSqContrato.
    ''' No rows gives 0, exactly one row gives that row's SqContrato, and two or more rows hand the
    ''' choice to Objeto_Relacionar_Contratos_Da_Matrícula with PForm.
    ''' </summary>
    Public Sub Relacionar_Todos_Contratos_da_Matricula(PForm As VB6Form)
        modSULIB.glbSQL = "SELECT * FROM Funcionario"
        modSULIB.glbSQL = glbSQL & " WHERE CdMatricula = " & glbCdMatricula

        ' Unless glbHabiltaConsultaDemAtivos is set, a contract is kept only when dtRescisao is
        ' null or falls on or after glbDtRef. The date is written as a #mm/dd/yyyy# literal, month
        ' first, whatever the regional format.
        If Not glbHabiltaConsultaDemAtivos Then
            modSULIB.glbSQL = glbSQL & " and (dtrescisao is null"
            modSULIB.glbSQL = glbSQL & "  or dtRescisao >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        End If

        modSULIB.glbSQL = glbSQL & " ORDER BY CdMatricula, SqContrato"

        If supCreateRecordset(modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_ForwardOnly, glbPlataforma, GlbSnpFuncionario) = False Then
            With GlbSnpFuncionario
                If .EOF Then
                    glbSqContrato = 0
                    Exit Sub
                Else
                    ' MoveLast followed by MoveFirst makes DAO count every row, so the single-row
                    ' test is exact, and returns the cursor to the first contract.
                    .MoveLast()
                    .MoveFirst()

                    If .RecordCount = 1 Then
                        glbSqContrato = ![Sqcontrato].Value
                        Exit Sub
                    End If
                End If
            End With

            ' This is reached only with two or more rows, and GlbSnpFuncionario is left open on
            ' its first row.
            Objeto_Relacionar_Contratos_Da_Matrícula(PForm)
        End If

    End Sub

    ''' <summary>
    ''' Each key (user, module, registration, contract, calculation type) is first deleted, matching
    ''' the module or an empty module, and then inserted, so a key does not pile up repeated rows
    ''' across calls.
    ''' </summary>
    Public Sub CarregaTabelaConsultaFichaFinanceira(ByVal Psnap As DAORecordset, PTipoCalculo As Short, PsqsHabilitacao As Short, dadosSelecaoFuncionario As Seleciona)
        Dim senten As String

        ' Option "T" with a calculation type other than 1, 2 or 3 stores one row with registration
        ' and contract 0 and inTodasMatriculas 'S'. Type 4 with "T" takes this branch. Type 2 with
        ' "T", or any type with another option, walks Psnap instead.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" And PTipoCalculo <> 3 And PTipoCalculo <> 1 And PTipoCalculo <> 2 Then
            senten = "DELETE FROM ConsultaFichaFinanceira " &
                     " WHERE cdUsuario = " & CInt(glbCdUsuario) &
                     " AND (inModulo = " & Chr(34) & glbFichaFinanceirainModulo & Chr(34) & "  Or inModulo = " & Chr(34) & Chr(34) & ")" &
                     " AND cdMatricula = 0" &
                     " AND sqContrato = 0" &
                     " AND tpCalculo = " & CStr(PTipoCalculo)

            ' A True return stops here, before the insert is attempted.
            If supCreateRecordset(senten, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_dbUpdate, glbPlataforma) Then
                Exit Sub
            End If
            senten = "INSERT INTO ConsultaFichaFinanceira (" &
                            "cdUsuario, " &
                            "inModulo, " &
                            "cdMatricula, " &
                            "sqContrato, " &
                            "tpCalculo, " &
                            "sqHabilitacao, " &
                            "inTodasMatriculas) VALUES (" &
                                       CInt(glbCdUsuario) & "," &
                                       Chr(34) & glbFichaFinanceirainModulo & Chr(34) & ",0,0," & CStr(PTipoCalculo) & "," & CStr(PsqsHabilitacao) & ",'S')"

            If supCreateRecordset(senten, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_dbUpdate, glbPlataforma) Then
            End If
        Else
            ' Each row of Psnap supplies cdMatricula and Sqcontrato, and every inserted row gets
            ' inTodasMatriculas "N".
            With Psnap
                .MoveLast()
                .MoveFirst()

                While .EOF = False
                    senten = "DELETE FROM ConsultaFichaFinanceira " &
                             " WHERE cdUsuario = " & CInt(glbCdUsuario) &
                             " AND (inModulo = " & Chr(34) & glbFichaFinanceirainModulo & Chr(34) & "  Or inModulo = " & Chr(34) & Chr(34) & ")" &
                             " AND cdMatricula = " & ![cdMatricula].Value &
                             " AND sqContrato = " & ![Sqcontrato].Value &
                             " AND tpCalculo = " & CStr(PTipoCalculo)

                    ' A True return from the delete or the insert ends the loop, and rows already
                    ' written stay in place.
                    If supCreateRecordset(senten, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_dbUpdate, glbPlataforma) Then
                        Exit While
                    End If


                    senten = "INSERT INTO ConsultaFichaFinanceira (" &
                                    "cdUsuario, " &
                                    "inModulo, " &
                                    "cdMatricula, " &
                                    "sqContrato, " &
                                    "tpCalculo, " &
                                    "sqHabilitacao, " &
                                    "inTodasMatriculas) VALUES (" &
                                               CInt(glbCdUsuario) & "," &
                                               Chr(34) & glbFichaFinanceirainModulo & Chr(34) & "," &
                                               ![cdMatricula].Value & "," &
                                               ![Sqcontrato].Value & "," &
                                               CStr(PTipoCalculo) & "," &
                                               CStr(PsqsHabilitacao) & "," &
                                               Chr(34) & "N" & Chr(34) & ")"

                    If supCreateRecordset(senten, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_dbUpdate, glbPlataforma) Then
                        Exit While
                    End If

                    ' The loop advances only after both statements returned False for the current
                    ' row.
                    .MoveNext()
                End While
            End With
        End If

    End Sub

    ''' <summary>
    ''' Removes every row of this user whose module is the current one or empty, across all
    ''' registrations, contracts and calculation types.
    ''' </summary>
    Public Sub DeletaTabelaConsultaFichaFinanceira()
        Dim senten As String
        senten = "DELETE * FROM ConsultaFichaFinanceira" &
                 " WHERE cdUsuario = " & CInt(glbCdUsuario) &
                 " AND (inModulo = " & Chr(34) & glbFichaFinanceirainModulo & Chr(34) & "  Or inModulo = " & Chr(34) & Chr(34) & ")"

        If supCreateRecordset(senten, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_dbUpdate, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Returns True when at least one row exists for glbCdUsuario with exactly
    ''' glbFichaFinanceirainModulo. Unlike the delete, rows with an empty module are not matched.
    ''' </summary>
    Public Function VerificaConsultaFichaFinanceira() As Boolean
        Dim VSQL As String
        VSQL = "SELECT * FROM ConsultaFichaFinanceira"

        VerificaConsultaFichaFinanceira = False

        If supCreateRecordset(VSQL & " WHERE cdUsuario = " & CInt(glbCdUsuario) & " AND inModulo = " & Chr(34) & glbFichaFinanceirainModulo & Chr(34), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ts_ForwardOnly, glbPlataforma) = False Then
            ' No recordset is passed to the call; the result is read from glbSnapShot and closed
            ' there.
            If glbSnapShot.EOF = False Then
                VerificaConsultaFichaFinanceira = True
            End If
            glbSnapShot.Close()
        End If
    End Function

End Module
