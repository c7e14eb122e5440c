' Opens a company's database over ODBC and checks that it can be used. Each routine first makes
' sure a four-digit working folder exists under glbPathDatabase and makes it the current
' directory. It then looks up the mapped database name in master.dbo.sysdatabases and, if found,
' opens LocDataBaseEmpresaODBC. Abre_EmpresaCaged and AbreDatabaseEmpresa also check the schema
' version and compare the payroll date with glbDtRef, and Abre_EmpresaCaged2 also loads the
' company's branches into locFilial. All of them share the class-level connection fields and run
' under On Error Resume Next, so a step that raises an error is passed over instead of ending the
' routine.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrGeracaoCaged
    Inherits SULibrary.SUControlador
#Region "Variaveis"
    ''' <summary>
    ''' Connection state shared by the opening routines; each run replaces the previous workspace
    ''' and ODBC connection in these fields rather than keeping one per company.
    ''' </summary>
    Dim locWorkSpaceEmpresa As VBLibrary.DAOWorkspace
    Dim LocDataBaseEmpresaODBC As VBLibrary.DAODatabase
    ''' <summary>
    ''' Used as the DAO side of every query below, but among these routines it is only assigned in
    ''' Abre_EmpresaCaged2, and only when the requested company is the current one
    ''' (glbDataBaseEmpresa).
    ''' </summary>
    Dim LocDataBaseEmpresa As VBLibrary.DAODatabase
    Dim locCdEmpresa As Short
    ''' <summary>
    ''' AbreDatabaseEmpresa writes its error text into campo3 of the last element, and can drop that
    ''' element, so callers must append the company before calling it.
    ''' </summary>
    Dim locEmpresas() As typQualquer
    Dim LocUnica As Short
    Dim locCdFilial As Short
    Dim locInscricao As Double
    Dim LocCdContador As Double
    Dim locPcProgresso As Double
    Dim loccdInstrucao As Short
    Dim snpInstalacaoBiro As VBLibrary.DAORecordset
    Dim snpWk As VBLibrary.DAORecordset
    Dim snpCaged As VBLibrary.DAORecordset
    Dim snpEmpresa As VBLibrary.DAORecordset
    Dim snpFilial As VBLibrary.DAORecordset
    Dim snpInstalacaoCaged As VBLibrary.DAORecordset
    Dim snpComplemento42 As VBLibrary.DAORecordset
    ''' <summary>
    ''' Rebuilt by Abre_EmpresaCaged2 with the branches in slots 1 and up; slot 0 is left empty by
    ''' the ReDim(0).
    ''' </summary>
    Dim locFilial() As typQualquer
    Dim LocProcessoOk As Short
    Dim LocTotalB, LocTotalC As Short
    Dim locCdEmpresaAgrupadora As Short
    Dim LocInscricaoAgrupada As Double
    Dim locvlwk As Double
    Dim locProcessoAgrupada As Boolean
    Dim locTipoEmpresa As Short

    'Variaveis referente ao arquivo
    Dim LocTotalTipo As Short
    Dim LocTpCgd As Short
    Dim LocNrInscricao As Double
    Dim LocContaArq As Short
    Dim LocContaSeq As Short

    Dim LocTpIdentif As Short
    Dim locVerbaSalario() As typQualquer
    Dim locvlSalario As Double
    Dim locValor As Double

    Dim LocCriticar As Double
    Dim locCount As Double

    Dim LocRegPisCGDAnt As Double
    Dim LocRegMotivoAnt As Double

    Private Const DATA_INICIO_CAGED_PORDATA = "01/08/2014"

    Private LocVerificaData As Boolean
    Private LocVerificaFoco As Boolean

    Dim locPrimeiraVez As Short
    Dim LocInicioData As System.DateTime
    Dim LocFimPeriodo As System.DateTime

    Friend WithEvents cmdAchaArquivo As SUControls.SUCommonDialog
    Friend WithEvents pnlProcesso As SUControls.SUSSPanel
    Friend WithEvents pnlProgresso As SUControls.SUSSPanel

#End Region

    ''' <summary>
    ''' Returns a message when the company database has the wrong version or a different payroll
    ''' date, otherwise an empty string; the connection stays open in LocDataBaseEmpresaODBC for the
    ''' caller.
    ''' </summary>
    Private Function Abre_EmpresaCaged(ByVal PEmpresa) As String

        Dim snpEmpresa As VBLibrary.DAORecordset

        ' An empty result also comes back from every early exit (database not found, connection or
        ' query failure), so "" does not by itself prove the database was opened.
        Abre_EmpresaCaged = ""

        Err.Number = 0
        ' With Resume Next active, errors in the folder, query and close calls below are ignored
        ' and execution moves to the next statement.
        On Error Resume Next

        ' Folder name is the company code padded to four digits, e.g. company 12 gives "0012"; a
        ' backslash is inserted only when glbPathDatabase does not already end in one.
        If Dir6(glbPathDatabase & If(Microsoft.VisualBasic.Right(CStr(locCdEmpresa), 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"), FileAttribute.Directory) = "" Then
            MkDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))
        End If

        ' The company folder becomes the current directory, so later relative file paths resolve
        ' inside it.
        ChDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))

        glbItemSelect = TraduzBancoDadosINI(CShort(PEmpresa), "")
        ' Doubling single quotes keeps a name containing a quote as one SQL literal, and comparing
        ' upper-cased names makes the lookup case-insensitive.
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        ' No matching row means the mapped database does not exist on the server; the function
        ' leaves with an empty result and no connection opened.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LocDataBaseEmpresa.Close()
            Exit Function
        Else
            glbSnapShot.Close()

            locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresaODBC) = False Then Exit Function
            ' A QueryTimeout of zero lets long queries on this connection run without a time
            ' limit.
            LocDataBaseEmpresaODBC.QueryTimeout = 0

            Dim versaoEmpresa = RetornaVersao()

            ' Any version other than this fixed value is rejected with a message naming the
            ' company and its version, and the connections are closed; when glbPlataforma is 1 the
            ' ODBC connection is not closed here.
            If versaoEmpresa <> 5220100 Then
                Abre_EmpresaCaged = "Versão Empresa " & PEmpresa & " <> Empresa Geração Versão = " & versaoEmpresa
                LocDataBaseEmpresa.Close()
                If glbPlataforma <> 1 Then LocDataBaseEmpresaODBC.Close()
            Else
                If Not supCreateRecordset("Empresa", 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEmpresa) Then Exit Function
                ' The company's current payroll date must equal glbDtRef; otherwise the message is
                ' returned and the connections are closed.
                If snpEmpresa("dtFolha").Value <> glbDtRef Then
                    Abre_EmpresaCaged = "Data de Competência não é igual"
                    snpEmpresa.Close()
                    LocDataBaseEmpresa.Close()
                    If glbPlataforma <> 1 Then LocDataBaseEmpresaODBC.Close()
                Else
                    snpEmpresa.Close()
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Same existence, version and payroll date checks as Abre_EmpresaCaged, followed by a check on
    ''' the company's pay items and the load of its branch list into locFilial.
    ''' </summary>
    Private Function Abre_EmpresaCaged2(ByVal PEmpresa, ByVal PFilial) As String

        Dim LocDataBaseEmpresaAtual As VBLibrary.DAODatabase
        Dim LocDataBaseEmpresaODBCAtual As VBLibrary.DAODatabase

        Dim snpEmpresa As VBLibrary.DAORecordset
        Dim snpFilial As VBLibrary.DAORecordset
        Dim snpInstalacaoBiro As VBLibrary.DAORecordset
        Dim snpInstalacaoCaged As VBLibrary.DAORecordset

        Abre_EmpresaCaged2 = ""

        Err.Number = 0
        On Error Resume Next


        ' When the requested company is the one already open, its existing DAO database is reused
        ' for the queries below.
        If glbCdEmpresa = PEmpresa Then
            LocDataBaseEmpresa = glbDataBaseEmpresa
        End If

        ' The working folder here is taken from glbCdEmpresa, the current company, not from
        ' PEmpresa.
        If Dir6(glbPathDatabase & If(Microsoft.VisualBasic.Right(CStr(glbCdEmpresa), 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000"), FileAttribute.Directory) = "" Then
            MkDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000"))
        End If

        ChDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(glbCdEmpresa, "0000"))

        glbItemSelect = TraduzBancoDadosINI(CShort(PEmpresa), "")
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LocDataBaseEmpresa.Close()
            Exit Function
        Else
            glbSnapShot.Close()

            locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresaODBC) = False Then Exit Function
            LocDataBaseEmpresaODBC.QueryTimeout = 0

            If RetornaVersao() <> 5220100 Then
                Abre_EmpresaCaged2 = "Versão Empresa <> Empresa Geração"
            Else

                glbSQL = "SELECT TOP 1 DtFolha FROM Empresa"

                ' The payroll date query goes through glbDatabaseEmpresaODBC, the current
                ' company's ODBC connection, not the one just opened.
                If Not supCreateRecordset(glbSQL, 128, LocDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEmpresa) Then
                    Screen6.MousePointer = 0
                Else

                    If snpEmpresa("dtFolha").Value <> glbDtRef Then
                        Abre_EmpresaCaged2 = "Data de Competência não é igual"
                        snpEmpresa.Close()
                    Else
                        snpEmpresa.Close()

                        ' The global company connections are swapped for this company's so
                        ' Verifica_Seguranca_Verba, and the reorganisation form it may open, work
                        ' on this database; they must be restored right after, or later code would
                        ' keep using the wrong company.
                        LocDataBaseEmpresaAtual = glbDataBaseEmpresa
                        LocDataBaseEmpresaODBCAtual = glbDatabaseEmpresaODBC

                        glbDataBaseEmpresa = LocDataBaseEmpresa
                        glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBC

                        If Verifica_Seguranca_Verba() = False Then
                            clrReorganizaVerba.AbreFormModal()
                        End If

                        glbDataBaseEmpresa = LocDataBaseEmpresaAtual
                        glbDatabaseEmpresaODBC = LocDataBaseEmpresaODBCAtual

                        supCreateRecordset("InstalacaoBiro", 128, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpInstalacaoBiro)

                        ' Only rows with a branch code above zero are read.
                        glbSQL = "Select * from InstalacaoCaged where cdfilial > 0 order by cdFilial"

                        If Not supCreateRecordset(glbSQL, 128, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpInstalacaoCaged) Then
                            snpInstalacaoBiro.Close()
                            Exit Function

                        Else
                            ' When InstalacaoCaged has rows, branches are joined through it and
                            ' both sets of indicator columns (IC and IB) are selected; otherwise
                            ' only the InstalacaoBiro indicators are read, with branches matched
                            ' through Empresa.CdFilial.
                            If snpInstalacaoCaged.EOF = False Then
                                glbSQL = "SELECT Filial.CdFilial, Filial.NmFilial, Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, " &
                                         "InstalacaoCaged.InPrimeiraDeclaracao as InPrimeiraDeclaracaoIC, " &
                                         "InstalacaoCaged.InMudancaEndereco as InMudancaEnderecoIC, " &
                                         "InstalacaoCaged.InFimAtividade as InFimAtividadeIC, " &
                                         "InstalacaoBiro.InPrimeiraDeclaracao as InPrimeiraDeclaracaoIB, " &
                                         "InstalacaoBiro.InMudancaEndereco as InMudancaEnderecoIB, " &
                                         "InstalacaoBiro.InFimAtividade as InFimAtividadeIB " &
                                         " FROM Empresa, InstalacaoBiro, InstalacaoCaged, Filial" &
                                         " where Filial.cdFilial = InstalacaoCaged.cdFilial"
                            Else
                                glbSQL = "SELECT Filial.CdFilial, Filial.NmFilial, Empresa.NrInscricao as NrInscricaoEmpresa, Filial.NrInscricao as NrInscricaoFilial, " &
                                         "InstalacaoBiro.InPrimeiraDeclaracao as InPrimeiraDeclaracaoIB, " &
                                         "InstalacaoBiro.InMudancaEndereco as InMudancaEnderecoIB, " &
                                         "InstalacaoBiro.InFimAtividade as InFimAtividadeIB " &
                                         "FROM InstalacaoBiro, Empresa, Filial Where Empresa.CdFilial = Filial.CdFilial "
                            End If

                            If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFilial) Then
                                Screen6.MousePointer = 0
                            Else
                                ' Reset to a single empty slot; each branch row is appended after
                                ' it, so the first branch lands at index 1.
                                ReDim locFilial(0)

                                Do While Not snpFilial.EOF

                                    ReDim Preserve locFilial(UBound6(locFilial, 1) + 1)

                                    ' Branch code padded to three digits, e.g. 7 gives "007".
                                    locFilial(UBound6(locFilial, 1)).campo1 = Format6(snpFilial("cdFilial").Value, "000")
                                    locFilial(UBound6(locFilial, 1)).campo2 = snpFilial("NmFilial").Value

                                    ' Inscription type picks the display form: type 1 joins the
                                    ' company number formatted with group separators, truncated to
                                    ' ten characters, to the branch suffix formatted as "0000-00"
                                    ' (e.g. 123 gives "0001-23"); type 4 uses the "###,###,###-##"
                                    ' mask; any other type shows the bare digits.
                                    If snpFilial("tpInscricao").Value = 1 Then
                                        locFilial(UBound6(locFilial, 1)).campo3 = Mid(Format6(snpFilial("NrInscricaoEmpresa").Value, "00,000,000"), 1, 10) & "/" & Format6(snpFilial("NrInscricaoFilial").Value, "0000-00")
                                    ElseIf snpFilial("tpInscricao").Value = 4 Then
                                        locFilial(UBound6(locFilial, 1)).campo3 = Format6(snpFilial("NrInscricaoEmpresa").Value, "###,###,###-##")
                                    Else
                                        locFilial(UBound6(locFilial, 1)).campo3 = Format6(snpFilial("NrInscricaoEmpresa").Value, "###########")
                                    End If
                                    ' Each field is assigned twice, and the second assignment
                                    ' replaces the first, so campo4 to campo6 end up holding the
                                    ' InstalacaoBiro value.
                                    locFilial(UBound6(locFilial, 1)).campo4 = snpFilial("InPrimeiraDeclaracaoIC").Value
                                    locFilial(UBound6(locFilial, 1)).campo4 = snpFilial("InPrimeiraDeclaracaoIB").Value
                                    locFilial(UBound6(locFilial, 1)).campo5 = snpFilial("InMudancaEnderecoIC").Value
                                    locFilial(UBound6(locFilial, 1)).campo5 = snpFilial("InMudancaEnderecoIB").Value
                                    locFilial(UBound6(locFilial, 1)).campo6 = snpFilial("InFimAtividadeIC").Value
                                    locFilial(UBound6(locFilial, 1)).campo6 = snpFilial("InFimAtividadeIB").Value

                                    snpFilial.MoveNext()
                                Loop
                                snpFilial.Close()

                                snpInstalacaoBiro.Close()
                                snpInstalacaoCaged.Close()
                            End If
                        End If

                    End If
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Only checks that the company database exists and opens LocDataBaseEmpresaODBC for
    ''' locCdEmpresa, with no version or payroll date check.
    ''' </summary>
    Private Sub AbreBanco()
        Dim snpEmpresa As VBLibrary.DAORecordset


        Err.Number = 0
        On Error Resume Next


        If Dir6(glbPathDatabase & If(Microsoft.VisualBasic.Right(CStr(locCdEmpresa), 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"), FileAttribute.Directory) = "" Then
            MkDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))
        End If

        ChDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))

        glbItemSelect = TraduzBancoDadosINI(CShort(locCdEmpresa), "")
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LocDataBaseEmpresa.Close()
            Exit Sub
        Else
            glbSnapShot.Close()

            locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresaODBC) = False Then Exit Sub
            LocDataBaseEmpresaODBC.QueryTimeout = 0

        End If

    End Sub


    ''' <summary>
    ''' Opens the database of locCdEmpresa and records any problem in campo3 of the last locEmpresas
    ''' entry, which the caller must already have added.
    ''' </summary>
    Private Sub AbreDatabaseEmpresa()
        Dim versaoEmpresa As Integer
        Dim snpEmpresa As VBLibrary.DAORecordset


        Err.Number = 0
        On Error Resume Next


        If Dir6(glbPathDatabase & If(Microsoft.VisualBasic.Right(CStr(locCdEmpresa), 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"), FileAttribute.Directory) = "" Then
            MkDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))
        End If

        ChDir(glbPathDatabase & If(Microsoft.VisualBasic.Right(glbPathDatabase, 1) = "\", "", "\") & Format6(locCdEmpresa, "0000"))

        glbItemSelect = TraduzBancoDadosINI(CShort(locCdEmpresa), "")
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LocDataBaseEmpresa.Close()
            Exit Sub
        Else
            glbSnapShot.Close()

            locWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresaODBC) = False Then Exit Sub
            LocDataBaseEmpresaODBC.QueryTimeout = 0

            ' For locTipoEmpresa 0, a company whose first InstalacaoBiro row has inscription
            ' number 0 is removed by shrinking locEmpresas by one, and no further checks are made.
            If locTipoEmpresa = 0 Then
                locSql = "SELECT TOP 1 NrInscricao FROM InstalacaoBiro"
                If Not supCreateRecordset(locSql, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Screen6.MousePointer = 0
                    Exit Sub
                Else
                    If glbSnapShot.EOF = False Then
                        If glbSnapShot("nrInscricao").Value = 0 Then
                            ' This removes the last element, which is assumed to be the company
                            ' being checked because the caller appended it just before.
                            ReDim Preserve locEmpresas(UBound6(locEmpresas, 1) - 1)
                            glbSnapShot.Close()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            glbSnapShot.Close()

            versaoEmpresa = RetornaVersao()
            If versaoEmpresa <> 5220100 Then
                ' A version mismatch is recorded against the company instead of being returned,
                ' leaving the connection open and the rest of locEmpresas unchanged.
                locEmpresas(UBound6(locEmpresas, 1)).campo3 = "Versão Empresa " & locCdEmpresa & " <> Empresa Geração Versão = " & versaoEmpresa
            Else
                locSql = "SELECT TOP 1 DtFolha FROM Empresa"

                If Not supCreateRecordset(locSql, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    Screen6.MousePointer = 0
                Else
                    ' A payroll date different from glbDtRef is recorded against the company in
                    ' campo3; a match leaves campo3 as the caller set it.
                    If glbSnapShot("dtFolha").Value <> glbDtRef Then
                        locEmpresas(UBound6(locEmpresas, 1)).campo3 = "Data de Competência não é igual"
                        glbSnapShot.Close()
                    Else
                        glbSnapShot.Close()
                    End If
                End If
            End If

        End If

    End Sub


End Class
