' Opens, for each year listed in DIRETORIOBASES, a group of ODBC databases and records the result
' per two-digit year in the glbErroBanco arrays. Each database name is built from the main
' connection string, glbPrefixoSql, the two-digit year and a suffix. A listed year other than the
' year of glbDtMovimento is opened only when its directory holds CPODBC.INI. It is then checked by
' reading a version number and two parameter values and comparing them with the main databases,
' and any failed check marks the whole year -1. The current year is opened afterwards without
' these checks. A module counter makes only the first call do any work.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports dom = GARMETIX.Financeira.Dominio
Imports dao = GARMETIX.Financeira.Dados
Partial Public Module modFuncoesGerais
    '-------------------------------------------------------------------------------------
    'Abre os bancos dos exercicios e do LOA
    '-------------------------------------------------------------------------------------
    Public Function funAbreBancoDadosSQL_LOA(Optional ByVal parApartirDe As Short = 0,
                                             Optional ByVal parAteExercicio As Short = 0) As Boolean

        ' Loop counter for resetting the 100 status slots, which are indexed by two-digit year (00
        ' to 99).
        Dim pis16Index As Short
        ' pstr104SENHA and pstr105SENHA hold nrSerie and nrCGCPrefeitura read from the year's own
        ' databases. pstr106SENHA and pstr107SENHA hold the matching values from the main
        ' Parametros tables, and the two pairs are compared further down.
        Dim pstr104SENHA As String = ""
        Dim pstr105SENHA As String = ""
        Dim pstr107SENHA As String = ""
        Dim pstr106SENHA As String = ""
        ' Native/ODBC database pair passed to the parameter queries; it holds whichever pair the
        ' last successful open in the current row assigned.
        Dim pdtb12Database As DAODatabase
        Dim pdtb13Database As DAODatabase
        Dim prst19Snapshot As DAORecordset
        Dim pstrDiretorio As String = ""
        ' Errors do not raise here, so every OpenDatabase is followed by an Err.Number check that
        ' decides the status slot.
        On Error Resume Next

        ' Call counter: only the first call opens anything. Every later call returns True at once,
        ' even if the first call failed, because the increment happens before any work.
        glbBancoLOAAberto = glbBancoLOAAberto + 1
        If glbBancoLOAAberto > 1 Then
            Return True
        End If

        ' Stays False only if the DIRETORIOBASES query below fails; every path that reaches the
        ' end returns True whatever the per-year statuses are.
        funAbreBancoDadosSQL_LOA = False

        ' 99 marks a year slot as not listed, -1 as listed but not opened, and 0 as opened.
        ' Callers must read these arrays, not the return value, to know which years are usable.
        For pis16Index = 0 To 99
            glbErroBancoLOA(pis16Index) = 99
            glbErroBancoCPC(pis16Index) = 99
            glbErroBancoCPI(pis16Index) = 99
            glbErroBancoCPT(pis16Index) = 99
            glbErroBancoCPO(pis16Index) = 99
            glbErroBancoIACetil(pis16Index) = 99
        Next pis16Index

        ' "WHERE 1 = 1" lets each optional bound be appended as an AND clause. For example,
        ' parApartirDe = 2020 and parAteExercicio = 0 give "... WHERE 1 = 1 AND dtExercicio >=
        ' 2020", and a zero argument adds no bound.
        glbSQL = "SELECT * FROM DIRETORIOBASES"
        glbSQL = glbSQL & " WHERE 1 = 1"
        If parApartirDe > 0 Then
            glbSQL = glbSQL & " AND dtExercicio >= " & CStr(parApartirDe)
        End If
        If parAteExercicio > 0 Then
            glbSQL = glbSQL & " AND dtExercicio <= " & CStr(parAteExercicio)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma, prst19Snapshot) Then Exit Function

        ' Under Option Strict Off, Right(Year, 2) yields a string such as "23" that converts to
        ' index 23. The current year starts as -1 so that the section after the loop opens it,
        ' while the loop itself skips that year.
        glbErroBancoLOA(VB.Right(VB.Year(glbDtMovimento), 2)) = -1
        glbErroBancoCPC(VB.Right(VB.Year(glbDtMovimento), 2)) = -1
        glbErroBancoCPI(VB.Right(VB.Year(glbDtMovimento), 2)) = -1
        glbErroBancoCPT(VB.Right(VB.Year(glbDtMovimento), 2)) = -1
        glbErroBancoCPO(VB.Right(VB.Year(glbDtMovimento), 2)) = -1
        glbErroBancoIACetil(VB.Right(VB.Year(glbDtMovimento), 2)) = -1

        Do While Not prst19Snapshot.EOF
            ' The empty Then branch skips the current year; it is handled after the loop without
            ' the CPODBC.INI and parameter checks.
            If prst19Snapshot.Item("dtExercicio").Value = VB.Year(glbDtMovimento) Then
            Else
                ' Err is cleared once per row, before Dir6. Each later Err.Number test in this row
                ' therefore sees any error raised since this point, not only one from the open
                ' just before it.
                Err.Number = 0
                pstrDiretorio = Dir6(prst19Snapshot.Item("dsDiretorio").Value & "\CPODBC.INI")

                ' The year is rejected when CPODBC.INI is not found in its directory, or when Dir6
                ' raised an error other than 3163, which is tolerated.
                If pstrDiretorio = "" Or ((Err.Number > 0) And (Err.Number <> 3163)) Then
                    glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                    glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                    glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                    glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                    glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                    glbErroBancoIACetil(VB.Right(VB.Year(glbDtMovimento), 2)) = -1
                Else
                    ' The connection string keeps the main one up to and including "DATABASE=",
                    ' because InStr gives the position of "D" and +8 reaches "=". It then appends
                    ' the prefix minus its last three characters, the two-digit year and "_CPC;".
                    ' For example, with prefix "XYZ_24" and year 2023 it ends
                    ' "DATABASE=XYZ23_CPC;".
                    glbDataBaseCPCODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2) & "_CPC;")

                    If Err.Number = 0 Then
                        glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0
                        pdtb12Database = glbDataBaseCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                        pdtb13Database = glbDataBaseCPCODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                    End If

                    ' Unlike CPC, the CPI name also appends the four-digit year, for example
                    ' "XYZ23_CPI2023;".
                    glbDataBaseCPIODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & Right(prst19Snapshot.Item("dtExercicio").Value, 2) & "_CPI" & prst19Snapshot.Item("dtExercicio").Value & ";")

                    If Err.Number = 0 Then
                        glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0
                        pdtb12Database = glbDataBaseCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                        pdtb13Database = glbDataBaseCPIODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                    End If

                    glbDataBaseCPTODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2) & "_CPT;")

                    If Err.Number = 0 Then
                        glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0
                        pdtb12Database = glbDataBaseCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                        pdtb13Database = glbDataBaseCPIODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                    End If

                    glbDataBaseCPOODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2) & "_CPO;")

                    If Err.Number = 0 Then
                        glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0
                        pdtb12Database = glbDataBaseCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                        pdtb13Database = glbDataBaseCPIODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                    End If

                    ' The IAcetil database is opened only when SISTEMA_ENTRADA is exactly
                    ' "IAcetil"; otherwise its slot keeps the value set earlier.
                    If SISTEMA_ENTRADA = "IAcetil" Then
                        glbDataBaseIACetilODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2) & "_IACETIL;")
                        If Err.Number = 0 Then
                            glbErroBancoIACetil(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0
                        End If
                    End If

                    ' The LOA slot is filled from a database suffixed "_CPE" plus the four-digit
                    ' year. It is opened last, so when it succeeds its pair becomes the one used
                    ' by the parameter queries below.
                    glbDataBaseLOAODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2) & "_CPE" & prst19Snapshot.Item("dtExercicio").Value & ";")

                    If Err.Number = 0 Then
                        glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0
                        pdtb12Database = glbDataBaseLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                        pdtb13Database = glbDataBaseLOAODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2))
                    End If

                    ' Validation runs only if CPC or LOA opened for this year. Otherwise the slots
                    ' simply keep the -1 or 0 set by the opens above.
                    If glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0 Or glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0 Then
                        ' This overload of supCreateRecordset returns no recordset argument; the
                        ' code that follows reads its result from glbSnapShot.
                        glbSQL = "SELECT nrVersao AS nrVersao_LOA, nrSerie AS nrSerie_LOA FROM QueryParametrosCPO"
                        If Not supCreateRecordset(glbSQL, 128, pdtb12Database, pdtb13Database, TipoRecordset.SnapShot, glbPlataforma) Then
                            glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                        ElseIf glbSnapShot.EOF Then
                            glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            glbSnapShot.Close()
                        Else
                            ' A version equal to 5220100 is accepted. Any other version is
                            ' accepted only if it is at least 5120400: 5200000 passes, while
                            ' 5000000 marks the year -1 and jumps to the next row.
                            If 5220100 <> glbSnapShot.Item("nrVersao_LOA").Value Then
                                If glbSnapShot.Item("nrVersao_LOA").Value < 5120400 Then
                                    glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbSnapShot.Close()
                                    ' The jump skips the remaining checks and goes straight to
                                    ' MoveNext, because glbSnapShot is already closed.
                                    GoTo P_FuncoesGerais_125
                                End If
                            End If
                            pstr104SENHA = glbSnapShot.Item("nrSerie_LOA").Value
                            glbSnapShot.Close()
                            ' Reads the year's own nrCGCPrefeitura, to be compared with the one in
                            ' the main CP database.
                            glbSQL = "SELECT nrCGCPrefeitura AS nrCGCPrefeitura_LOA FROM QueryParametrosCPC"
                            If Not supCreateRecordset(glbSQL, 128, pdtb12Database, pdtb13Database, TipoRecordset.SnapShot, glbPlataforma) Then
                                glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                            ElseIf glbSnapShot.EOF Then
                                glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                glbSnapShot.Close()
                            Else
                                pstr105SENHA = glbSnapShot.Item("nrCGCPrefeitura_LOA").Value
                                glbSnapShot.Close()
                                ' Reads the serial from the main OR database's Parametros, the
                                ' reference value for pstr104SENHA.
                                glbSQL = "SELECT nrSerie FROM Parametros"
                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseOR, glbDataBaseORODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                                    glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                ElseIf glbSnapShot.EOF Then
                                    glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    glbSnapShot.Close()
                                Else
                                    pstr106SENHA = glbSnapShot.Item("nrSerie").Value
                                    glbSnapShot.Close()
                                    ' Reads nrCGCPrefeitura from the main CP database's
                                    ' Parametros, the reference value for pstr105SENHA.
                                    glbSQL = "SELECT nrCGCPrefeitura FROM Parametros"
                                    If Not supCreateRecordset(glbSQL, 128, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.SnapShot, glbPlataforma) Then
                                        glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                    ElseIf glbSnapShot.EOF Then
                                        glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        glbSnapShot.Close()
                                    Else
                                        pstr107SENHA = glbSnapShot.Item("nrCGCPrefeitura").Value
                                        glbSnapShot.Close()
                                        ' The year is marked -1 only when both the serial pair and
                                        ' the nrCGCPrefeitura pair differ; a match in either pair
                                        ' lets it through.
                                        If pstr104SENHA <> pstr106SENHA And pstr105SENHA <> pstr107SENHA Then
                                            glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                            glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                            glbErroBancoCPI(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                            glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                            glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                        Else
                                            If glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0 Then
                                                ' In DAO, QueryTimeout = 0 means queries on this
                                                ' connection never time out.
                                                glbDataBaseLOAODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)).QueryTimeout = 0

                                                ' Sets the SQL Server session language on the LOA
                                                ' connection, which fixes how dates and other
                                                ' language-dependent values are read. A failure
                                                ' marks only LOA as -1.
                                                glbSQL = "SET LANGUAGE us_english"
                                                If Not supCreateRecordset(glbSQL, 128, glbDataBaseLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)), glbDataBaseLOAODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)), TipoRecordset.Execute, glbPlataforma) Then
                                                    glbErroBancoLOA(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = -1
                                                End If
                                            End If

                                            ' The CPC, CPT and CPO connections get the unlimited
                                            ' timeout only if they opened; CPI and IAcetil are not
                                            ' changed here.
                                            If glbErroBancoCPC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0 Then
                                                glbDataBaseCPCODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)).QueryTimeout = 0
                                            End If

                                            If glbErroBancoCPT(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0 Then
                                                glbDataBaseCPTODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)).QueryTimeout = 0
                                            End If

                                            If glbErroBancoCPO(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)) = 0 Then
                                                glbDataBaseCPOODBC(VB.Right(prst19Snapshot.Item("dtExercicio").Value, 2)).QueryTimeout = 0
                                            End If

                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
' Target of the version-check jump, so a rejected year still advances the recordset.
P_FuncoesGerais_125:
            prst19Snapshot.MoveNext()
        Loop
        prst19Snapshot.Close()

        ' The current year gets a second pass here: any slot still at -1 is opened without the
        ' directory, version or parameter checks. Err is not cleared beforehand, so an error left
        ' from the loop also makes this check fail.
        If glbErroBancoLOA(VB.Right(VB.Year(glbDtMovimento), 2)) = -1 Then
            ' Name and index both come from the year of glbDtMovimento, for example
            ' "...XYZ23_CPE2023;" in slot 23.
            glbDataBaseLOAODBC(VB.Right(VB.Year(glbDtMovimento), 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(VB.Year(glbDtMovimento), 2) & "_CPE" & VB.Year(glbDtMovimento) & ";")

            If Err.Number = 0 Then
                glbErroBancoLOA(VB.Right(VB.Year(glbDtMovimento), 2)) = 0
                glbDataBaseLOAODBC(VB.Right(VB.Year(glbDtMovimento), 2)).QueryTimeout = 0

                glbSQL = "SET LANGUAGE us_english"
                ' Same session language as for the other years. If it fails, the slot returns to
                ' -1 even though the connection object is already assigned.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseLOA(VB.Right(VB.Year(glbDtMovimento), 2)), glbDataBaseLOAODBC(VB.Right(VB.Year(glbDtMovimento), 2)), TipoRecordset.Execute, glbPlataforma) Then
                    glbErroBancoLOA(VB.Right(VB.Year(glbDtMovimento), 2)) = -1
                End If
            End If
        End If

        If glbErroBancoCPC(VB.Right(VB.Year(glbDtMovimento), 2)) = -1 Then
            glbDataBaseCPCODBC(VB.Right(VB.Year(glbDtMovimento), 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(VB.Year(glbDtMovimento), 2) & "_CPC;")

            If Err.Number = 0 Then
                glbErroBancoCPC(VB.Right(VB.Year(glbDtMovimento), 2)) = 0
                glbDataBaseCPCODBC(VB.Right(VB.Year(glbDtMovimento), 2)).QueryTimeout = 0
            End If
        End If

        If glbErroBancoCPI(VB.Right(VB.Year(glbDtMovimento), 2)) = -1 Then
            ' The CPI, CPT, CPO and IAcetil names for the current year use glbExercicio, while the
            ' slot index comes from glbDtMovimento.
            glbDataBaseCPIODBC(VB.Right(VB.Year(glbDtMovimento), 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(CStr(glbExercicio), 2) & "_CPI" & CStr(glbExercicio) & ";")

            If Err.Number = 0 Then
                glbErroBancoCPI(VB.Right(VB.Year(glbDtMovimento), 2)) = 0
                glbDataBaseCPIODBC(VB.Right(VB.Year(glbDtMovimento), 2)).QueryTimeout = 0
            End If
        End If

        If glbErroBancoCPT(VB.Right(VB.Year(glbDtMovimento), 2)) = -1 Then
            glbDataBaseCPTODBC(VB.Right(VB.Year(glbDtMovimento), 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(CStr(glbExercicio), 2) & "_CPT;")

            If Err.Number = 0 Then
                glbErroBancoCPT(VB.Right(VB.Year(glbDtMovimento), 2)) = 0
                glbDataBaseCPTODBC(VB.Right(VB.Year(glbDtMovimento), 2)).QueryTimeout = 0
            End If
        End If


        If glbErroBancoCPO(VB.Right(VB.Year(glbDtMovimento), 2)) = -1 Then
            glbDataBaseCPOODBC(VB.Right(VB.Year(glbDtMovimento), 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(CStr(glbExercicio), 2) & "_CPO;")

            If Err.Number = 0 Then
                glbErroBancoCPO(VB.Right(VB.Year(glbDtMovimento), 2)) = 0
                glbDataBaseCPOODBC(VB.Right(VB.Year(glbDtMovimento), 2)).QueryTimeout = 0
            End If
        End If

        If SISTEMA_ENTRADA = "IAcetil" Then
            If glbErroBancoIACetil(VB.Right(VB.Year(glbDtMovimento), 2)) = -1 Then
                ' The current-year IAcetil name is written "_IACetil", while the loop writes
                ' "_IACETIL".
                glbDataBaseIACetilODBC(VB.Right(VB.Year(glbDtMovimento), 2)) = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, VB.Left(glbDataBaseODBC.Connect, InStr(glbDataBaseODBC.Connect, "DATABASE=") + 8) & VB.Left(glbPrefixoSql, Len6(glbPrefixoSql) - 3) & VB.Right(CStr(glbExercicio), 2) & "_IACetil;")
                If Err.Number = 0 Then
                    glbErroBancoIACetil(VB.Right(VB.Year(glbDtMovimento), 2)) = 0
                    glbDataBaseIACetilODBC(VB.Right(VB.Year(glbDtMovimento), 2)).QueryTimeout = 0
                End If
            End If
        End If


        ' Reached whenever the DIRETORIOBASES query succeeded; individual year or database
        ' failures show only in the glbErroBanco arrays.
        funAbreBancoDadosSQL_LOA = True
    End Function

End Module
