' Supports transferring employee history between companies: it opens a destination company
' database, fetches descriptions and single employee fields, and prints the report page header.
' Abre_DataBaseEmpresaDestino fills the destination handles LocDatabaseEmpresaDestino and
' LocDataBaseEmpresaDestinoODBC. BuscaDescricao and BuscaInformacaoFuncionarioX read from those
' handles when the transfer type combo is at index 0 and the company typed in a code mask differs
' from the logged-in company; otherwise they read the current company's database. So
' Abre_DataBaseEmpresaDestino must run for a company before lookups that target it.
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrTransferenciaHistorico
    Inherits SUControlador

    Dim locExiste As Short
    Dim locPessoaIndicada As Short
    Dim locLen As Short

    Dim snpPessoa As DAORecordset
    Dim snpEmpresa As DAORecordset
    Dim snpHistorico As DAORecordset
    Dim snpProximo As DAORecordset
    Dim snpWork As DAORecordset
    Dim snpRelatorio As DAORecordset

    Dim locDtAux As Object
    Dim locCdEmpresa As Short
    Dim locErroAcesso As Short
    ''' <summary>
    ''' Destination company handles, set by Abre_DataBaseEmpresaDestino and read by both lookup
    ''' functions whenever the chosen company is not the logged-in one.
    ''' </summary>
    Dim LocDatabaseEmpresaDestino As DAODatabase
    Dim LocDataBaseEmpresaDestinoODBC As DAODatabase
    Dim LocDataBaseEmpresaAux As DAODatabase
    Dim LocDataBaseEmpresaODBCAux As DAODatabase
    Dim LocPrimeiraVez As Short
    ''' <summary>
    ''' Set from LeituraMatricula after the destination database is opened.
    ''' </summary>
    Dim locCdMatriculaInicial As Double
    Dim LoccdMatricula As Double
    Dim locCdMatriculaAnt As Double
    Dim locSqContratoAnt As Short
    Dim locInModuloCalculoDigito As Short
    Dim locFilialProxima As Short
    Dim locLocalProximo As Short
    Dim locCdAux As Short

    Dim LocTamanhoMascara As Short
    Dim locNivelCabecalho As Short

    Dim locCdPessoaAnt As Double
    Dim Loccdpessoa As Double
    Dim locCdMatriculaH As Double
    Dim locSqContratoH As Short

    ''' <summary>
    ''' Created with the ODBC workspace type each time a destination company is opened.
    ''' </summary>
    Dim locWorkSpaceEmpresa As DAOWorkspace
    Dim locWorkSpaceWork As DAOWorkspace
    Dim glfHistorico As clsHistorico

#Region "Componentes Instanciados"
    Public WithEvents SelecaoFuncionario As clsSelecionarFuncionario
    Dim lofEmpresaDB As Short
    ''' <summary>
    ''' Company code masks; PIndex 0 and 1 in the lookups and in Abre_DataBaseEmpresaDestino select
    ''' mask 0 and mask 1 respectively.
    ''' </summary>
    Public WithEvents mskcdEmpresa0 As ISUMask
    Public WithEvents mskcdEmpresa1 As ISUMask
    Public WithEvents cboTpTransferencia As ISUComboBox
#End Region

    ''' <summary>
    ''' Precondition: locCdEmpresa must already hold the company to open. PIndex only decides which
    ''' mask gets focus back when that company is unknown.
    ''' </summary>
    Private Sub Abre_DataBaseEmpresaDestino(Optional ByVal PIndex As Short = 0)
        Try
            ' If the company query cannot be built, the method returns with nothing opened.
            If Not modSUSQL.supCreateRecordset("SELECT * FROM RolEmpresas WHERE CdEmpresa = " & CStr(locCdEmpresa), 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpWork) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' No row in RolEmpresas for the code means an unknown company, so the user is warned
            ' and sent back to the matching mask.
            If snpWork.EOF Then
                modSULIB.supSMsgBox("Empresa não cadastrada.", 48)
                If PIndex = 0 Then
                    modSULIB.supVoltaCampo(mskcdEmpresa0)
                ElseIf PIndex = 1 Then
                    modSULIB.supVoltaCampo(mskcdEmpresa1)
                End If
                snpWork.Close()
                Exit Sub
            End If
            snpWork.Close()

            ' The folder is the database path plus a backslash only if one is missing, plus the
            ' company code padded to four digits; e.g. path "C:\Dados" and company 7 give
            ' "C:\Dados\0007". The steps that follow run with that folder as the current
            ' directory.
            ChDir(modSULIB.glbPathDatabase & If(Right(modSULIB.glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(locCdEmpresa, "0000", 0, 0))
            ' The translated database name is kept in the global glbItemSelect and turned into a
            ' connection string on the next call.
            modSULIB.glbItemSelect = modComum.TraduzBancoDadosINI(locCdEmpresa, "")
            locWorkSpaceEmpresa = VB6Methods.DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)
            If Not modSUSQL.supAbreBancoDadosODBC(modComum.RetornaConnStringParaBancoDados(modSULIB.glbItemSelect), "ODBC", LocDataBaseEmpresaDestinoODBC) Then
                Exit Sub
            End If
            ' In DAO a QueryTimeout of 0 disables the timeout, so long queries on the destination
            ' are not cut off.
            LocDataBaseEmpresaDestinoODBC.QueryTimeout = 0
            ' Sets the session language on the destination connection, which in SQL Server governs
            ' how date literals and messages are interpreted.
            If Not modSUSQL.supCreateRecordset("SET LANGUAGE us_english", 128, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma) Then
                Exit Sub
            End If

            LocDataBaseEmpresaAux = modComum.glbDataBaseEmpresa
            LocDataBaseEmpresaODBCAux = modComum.glbDatabaseEmpresaODBC
            modComum.glbDataBaseEmpresa = LocDatabaseEmpresaDestino
            modComum.glbDatabaseEmpresaODBC = LocDataBaseEmpresaDestinoODBC
            modComum.glbDataBaseEmpresa = LocDataBaseEmpresaAux
            modComum.glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBCAux

            ' Returns the current directory to the logged-in company's folder, using the same path
            ' rule, before the destination reads below.
            ChDir(modSULIB.glbPathDatabase & If(Right(modSULIB.glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(modComum.glbCdEmpresa, "0000", 0, 0))
            locCdMatriculaInicial = LeituraMatricula()
            LeituraInstalacaoGeralDestino()
        Catch ex As Exception
            ' Any exception is routed to the shared error handler instead of propagating to the
            ' caller.
            modRotinas.supTrataErro(Err(), Nothing)
        Finally
            ' Runs on every exit, including the early Exit Sub paths, so the mouse pointer is
            ' always reset.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Returns the description column for a code in a table, or an empty string when the code is
    ''' zero or non-numeric, the query fails, or no row matches. The database used follows the same
    ''' rule as the overview, with PIndex choosing which company mask is compared.
    ''' </summary>
    Private Function BuscaDescricao(ByVal PIndex As Short, ByVal parTabela As String, ByVal parCodigo As String, ByVal parCampoChave As String, ByVal parCampoDescricao As String) As String
        Dim snpAux As DAORecordset
        BuscaDescricao = ""
        If Val(parCodigo) <> 0 Then
            ' Normalizes the code to a bare number for the SQL literal: Str adds a leading space
            ' that Trim removes, so "007" becomes "7".
            parCodigo = Trim(Str(Val(parCodigo)))
            If PIndex = 0 Then
                If cboTpTransferencia.ListIndex = 0 Then
                    If modComum.glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                        If Not modSUSQL.supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & parCodigo, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Function
                        End If
                    Else
                        ' An empty or zero company mask gives "Não cadastrado" without querying
                        ' any database.
                        If Val(mskcdEmpresa0.Text) = 0 Then
                            BuscaDescricao = "Não cadastrado"
                            Exit Function
                        End If
                        If Not modSUSQL.supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & parCodigo, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Function
                        End If
                    End If
                Else
                    If Not modSUSQL.supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & parCodigo, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                End If
            ElseIf PIndex = 1 Then
                If cboTpTransferencia.ListIndex = 0 Then
                    If modComum.glbCdEmpresa = Val(mskcdEmpresa1.Text) Then
                        If Not modSUSQL.supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & parCodigo, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Function
                        End If
                    Else
                        If Val(mskcdEmpresa1.Text) = 0 Then
                            BuscaDescricao = "Não cadastrado"
                            Exit Function
                        End If
                        If Not modSUSQL.supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & parCodigo, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Function
                        End If
                    End If
                Else
                    If Not modSUSQL.supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & parCodigo, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                End If
            End If
            ' When no row matches, the default empty string is returned.
            If Not snpAux.EOF Then
                BuscaDescricao = CStr(snpAux(parCampoDescricao).Value)
            End If
            snpAux.Close()
        End If
    End Function

    ''' <summary>
    ''' Reads one column of the Funcionario row identified by matricula and contract sequence. An
    ''' empty string is returned when no row matches or the query fails.
    ''' </summary>
    Private Function BuscaInformacaoFuncionarioX(ByVal PIndex As Short, ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PCampo As String) As String
        Dim snpAux As DAORecordset
        ' The SQL is kept in the global glbSQL, so it overwrites whatever another routine left
        ' there.
        modSULIB.glbSQL = "Select " & PCampo & " from Funcionario where CdMatricula = " & CStr(PMatricula) & " and SqContrato = " & CStr(PContrato)
        ' Any transfer type other than index 0 always reads the logged-in company's database.
        If cboTpTransferencia.ListIndex = 0 Then
            If PIndex = 0 Then
                If modComum.glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                    If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                Else
                    If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                End If
            ElseIf PIndex = 1 Then
                If modComum.glbCdEmpresa = Val(mskcdEmpresa0.Text) Then
                    If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                Else
                    If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, LocDatabaseEmpresaDestino, LocDataBaseEmpresaDestinoODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                End If
            End If
        Else
            If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, modSUSQL.glbPlataforma, snpAux) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
        End If
        If Not snpAux.EOF Then
            ' Concatenating an empty string makes the returned value text.
            BuscaInformacaoFuncionarioX = snpAux.Fields(PCampo).Value & ""
        End If
        snpAux.Close()
    End Function

    ''' <summary>
    ''' Prints the header only when glbSaltouPagina says a new page was started, so calling it on
    ''' every detail line is harmless.
    ''' </summary>
    Private Sub Cabecalho()
        If modSUPRINT.glbSaltouPagina Then
            ' The spacing fixes the column starts: "Nome" plus 27 spaces puts Matricula at column
            ' 32, the next 11 characters put Filial at column 43, and the next 36 put
            ' Local/Lotação at column 79.
            modSUPRINT.supImprimeLinha("Nome" & Space(27) & "Matricula" & Space(2) & "Filial" & Space(30) & "Local/Lotação", "")
            ' The second header line is assembled in a blank 132-character buffer before printing.
            locLinha = Space(132)
            locConteudo = "Dt.Transf." & Space(1) & "Tipo   "
            modSUPRINT.supMontaLinha(locLinha, locConteudo, 18, "E", 43)
            modSUPRINT.supImprimeLinha(locLinha, "")
            ' Clears the buffer so the next line built in it starts from blanks.
            locLinha = Space(132)
            modSUPRINT.supImprimeLinha("", "")
        End If
    End Sub

End Class
