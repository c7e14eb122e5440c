' Part of the CAGED generation controller: it works out an employee's base salary from payroll
' records, builds and prints the list of companies a generation run will cover, and checks whether
' the company database has a CagedAgrupada table. The queries share the global glbSQL text and the
' glbSnapShot recordset, so each query is fully read and closed before the next one is built.
' Salary is summed through the shared locvlSalario field by CalculaValor, matched against the
' verba codes in locVerbaSalario, which must be filled before ValorFicha runs. VerificaInstalacao
' fills locEmpresas from index 1 and calls AbreEmpresa once per company it lists.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports GARMETIX.eSocial.Model
Imports GPeSocial

Partial Public Class clrGeracaoCaged
    Inherits SUControlador

    Private locSql As String = ""
    Private locMsg As String = ""

    Private LocEndereco As String = ""
    Private LocBairro As String = ""
    Private LocCep As String = ""
    Private locUF As String = ""

    Private LocDDD As String = ""
    Private LocFone As String = ""
    Private LocEmail As String = ""

    Private Loccpf As String = ""
    Private LocCepFuncionario As String = ""
    Private locNome As String = ""
    ''' <summary>
    ''' Fixed-length 12-character string, so any value assigned is padded or cut to exactly 12
    ''' characters.
    ''' </summary>
    Private locnmArquivo As New VB6FixedString(12)
    Private locnmDir As String = ""
    Private locRegistro As String = ""
    Private LocInscricao2 As String = ""
    ''' <summary>
    ''' Extra SQL text appended to both salary queries after the join condition; it is empty by
    ''' default and so adds no filter, and any content must start with its own connector such as
    ''' AND.
    ''' </summary>
    Private locSqlSalario As String = ""
    Private LocLog As String = ""

    Public WithEvents optData As ISUOptionButton

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns the salary summed from the employee's payroll rows for the chosen competence, using
    ''' the tpCalculo 9 rows first and the tpCalculo 1 rows only if that gives zero; the parameters
    ''' are untyped and pasted straight into the SQL.
    ''' </summary>
    Private Function ValorFicha(ByVal PcdMatricula, ByVal PsqContrato) As Double
        Dim D As Double

        ' Clears the accumulator that CalculaValor adds to, so the sum covers only this employee.
        locvlSalario = 0
        glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND sqContrato = " & PsqContrato & ")"

        ' The competence option takes the month/year mask, prefixes day 01 and rewrites it
        ' month-first inside # delimiters; otherwise the full date mask is used as entered.
        If optCompetencia.Value = True Then
            glbSQL = glbSQL & " and (dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        Else
            glbSQL = glbSQL & " and (dtCompetencia = #" & VB6Methods.Format6(mskData.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        End If
        glbSQL = glbSQL & " and tpCalculo = 9)"
        glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
        glbSQL = glbSQL & locSqlSalario

        'Buscando o Salário Base do Funcionário.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPDynamic, glbPlataforma) Then Exit Function
        ' If the recordset cannot be opened, the function exits returning 0 and the fallback query
        ' is not tried.
        Do While Not glbSnapShot.EOF

            ' Every row is checked against every locVerbaSalario entry from index 0, so a verba
            ' code listed in more than one entry triggers one CalculaValor call per entry.
            For D = 0 To VB6ArrayMethods.UBound6(locVerbaSalario, 1)

                If locVerbaSalario(D).campo1 = glbSnapShot("cdverba").Value Then
                    CalculaValor(1, locVerbaSalario(D).campo2, locVerbaSalario(D).campo3)
                End If

            Next D
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()
        ' A negative total is clamped to zero, which also sends this case into the fallback below.
        If locvlSalario < 0 Then
            locvlSalario = 0
        End If

        ' Fallback pass using the tpCalculo 1 rows, with otherwise identical filters, for a month
        ' where the tpCalculo 9 rows give nothing.
        If locvlSalario = 0 Then
            'Buscando o Salário Base do Funcionário pelo Sálario Normal de uma possível Mensalidade Trabalhada.
            glbSQL = "SELECT FichaFinanceira.*, Verba.TpCategoria "
            glbSQL = glbSQL & " FROM FichaFinanceira, verba"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & PcdMatricula
            glbSQL = glbSQL & " AND sqContrato = " & PsqContrato & ")"
            If optCompetencia.Value = True Then
                glbSQL = glbSQL & " and (dtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            Else
                glbSQL = glbSQL & " and (dtCompetencia = #" & VB6Methods.Format6(mskData.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            End If
            glbSQL = glbSQL & " and tpCalculo = 1)"
            glbSQL = glbSQL & " AND (Fichafinanceira.cdVerba = Verba.cdVerba) "
            glbSQL = glbSQL & locSqlSalario
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPDynamic, glbPlataforma) Then Exit Function
            Do While Not glbSnapShot.EOF
                For D = 0 To VB6ArrayMethods.UBound6(locVerbaSalario, 1)
                    If locVerbaSalario(D).campo1 = glbSnapShot("cdverba").Value Then
                        CalculaValor(1, locVerbaSalario(D).campo2, locVerbaSalario(D).campo3)
                    End If
                Next D
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

        If locvlSalario < 0 Then
            locvlSalario = 0
        End If
        ' The result is whatever locvlSalario holds after the CalculaValor calls, clamped again at
        ' zero.
        ValorFicha = locvlSalario

    End Function

    ''' <summary>
    ''' Decides which companies the generation covers, stores them in locEmpresas from index 1,
    ''' loads each one through AbreEmpresa and, for multi-company cases, prints a report listing
    ''' them.
    ''' </summary>
    Private Sub VerificaInstalacao()

        Dim locContfim As Short

        Dim rsRolEmpresas As DAORecordset
        Dim rsInstBiro As DAORecordset
        Dim rsEmpAgCaged As DAORecordset

        Dim locLinha As String
        ' A 132-character line buffer that supMontaLinha fills column by column before each
        ' supImprimeLinha.
        locLinha = Space(132)
        'Access para as Empresas 

        If Not supCreateRecordset("SELECT * FROM Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPDynamic, glbPlataforma, rsInstBiro) Then VB6Methods.Screen6.MousePointer = 0 : Exit Sub
        ' Only the first Empresa row is read, giving the default branch and registration number.
        locCdFilial = rsInstBiro("cdFilial").Value
        locInscricao = rsInstBiro("nrInscricao").Value
        rsInstBiro.Close()
        ' Type 0 is driven by InstalacaoBiro; any other type uses the EmpresaAgrupadaCaged
        ' grouping.
        If locTipoEmpresa = 0 Then

            'Obtendo os Valores do Access na MEnsagem

            If Not supCreateRecordset("SELECT TOP 1 * FROM InstalacaoBiro", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPDynamic, glbPlataforma, rsInstBiro) Then VB6Methods.Screen6.MousePointer = 0 : Exit Sub
            ' Slot 0 is left unused; the print loops and the append steps both start from index 1.
            ReDim locEmpresas(0)

            If rsInstBiro("nrInscricao").Value > 0 Then
                locInscricao = rsInstBiro("nrInscricao").Value

                'Obtendo as Empresas para a Agregação.
                VB6Methods.Screen6.MousePointer = 11
                If Not supCreateRecordset("Select * from RolEmpresas order by cdEmpresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPDynamic, glbPlataforma, rsRolEmpresas) Then VB6Methods.Screen6.MousePointer = 0 : Exit Sub
                Do While Not rsRolEmpresas.EOF
                    locCdEmpresa = rsRolEmpresas("cdEmpresa").Value
                    ' The array grows by one slot per company, and the code is padded to three
                    ' digits, so 7 becomes "007".
                    ReDim Preserve locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1) + 1)
                    'Pegando o Nome e o Código da Empresa.
                    locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1)).campo1 = VB6Methods.Format6(rsRolEmpresas("cdEmpresa").Value, "000", 0, 0)
                    locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1)).campo2 = rsRolEmpresas("naEmpresa").Value
                    'Obtendo os Dados da Empresa para Geração do CAGED.
                    AbreEmpresa()
                    rsRolEmpresas.MoveNext()
                Loop
                rsRolEmpresas.Close()
                VB6Methods.Screen6.MousePointer = 0

                'Iniciando a Impressão do Relatório.
                If supInicializaRelatorio(139, "<@" & glbNomeEmpresa & "@><@Geração do Caged@>", Nothing) Then
                    'Imprimindo o Conteúdo do Relatório.

                    supMontaLinha(locLinha, "A Geração do Caged se dará para as Seguintes Empresas: ", 55, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    ' Columns: code in 3 characters at position 1, name cut to 27 at 5, campo3 cut
                    ' to 40 at 34.
                    For locContfim = 1 To VB6ArrayMethods.UBound6(locEmpresas, 1)
                        supMontaLinha(locLinha, Mid$(locEmpresas(locContfim).campo1, 1, 3), 3, "E", 1)
                        supMontaLinha(locLinha, Mid$(locEmpresas(locContfim).campo2, 1, 27), 27, "E", 5)
                        supMontaLinha(locLinha, Mid$(locEmpresas(locContfim).campo3, 1, 40), 40, "E", 34)
                        supImprimeLinha(locLinha, "")
                    Next

                    'Finalizando o Relatório.
                    supFinalizaRelatorio(Nothing)
                Else
                    'Cancelando a impressão do Relatório.
                    Exit Sub
                End If
                VB6Methods.DoEvents6()

            Else

                ' With no registration number in InstalacaoBiro, only the current company is added
                ' and no report is printed.
                ReDim Preserve locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1) + 1)
                locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1)).campo1 = VB6Methods.Format6(glbCdEmpresa, "000", 0, 0)
                ' A non-blank InPrimeiraDeclaracao marks the run as LocUnica.
                If IsNullOrSpace(rsInstBiro("InPrimeiraDeclaracao").Value) = False Then
                    LocUnica = True
                End If
            End If

            rsInstBiro.Close()

        Else

            ReDim locEmpresas(0)

            ' The two tables are joined without a key, so the current company appears once per
            ' grouping row and DISTINCT removes the repeats; if EmpresaAgrupadaCaged is empty the
            ' join yields no rows at all.
            If Not supCreateRecordset("SELECT DISTINCT RolEmpresas.cdEmpresa,RolEmpresas.naEmpresa FROM RolEmpresas,EmpresaAgrupadaCaged" &
                                  " WHERE RolEmpresas.cdEmpresa = EmpresaAgrupadaCaged.cdEmpresa OR RolEmpresas.cdEmpresa = " & glbCdEmpresa,
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPDynamic, glbPlataforma, rsEmpAgCaged) Then
                VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' With no rows, control falls to the branch that adds only the current company.
            If rsEmpAgCaged.EOF = False Then
                Do While rsEmpAgCaged.EOF = False

                    locCdEmpresa = rsEmpAgCaged("cdEmpresa").Value
                    ReDim Preserve locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1) + 1)
                    'Pegando o Nome e o Código da Empresa.
                    locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1)).campo1 = VB6Methods.Format6(rsEmpAgCaged("cdEmpresa").Value, "000", 0, 0)
                    locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1)).campo2 = rsEmpAgCaged("naEmpresa").Value
                    'Obtendo os Dados da Empresa para Geração do CAGED.
                    AbreEmpresa()
                    rsEmpAgCaged.MoveNext()
                Loop
                rsEmpAgCaged.Close()

                '' Caged Agrupado
                If supInicializaRelatorio(139, "<@" & glbNomeEmpresa & "@><@Geração do Caged@>", Nothing) Then

                    'Imprimindo o Conteúdo do Relatório.
                    supMontaLinha(locLinha, "A Geração do Caged Agrupará as Seguintes Empresas: ", 55, "E", 1)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    For locContfim = 1 To VB6ArrayMethods.UBound6(locEmpresas, 1)
                        supMontaLinha(locLinha, Mid$(locEmpresas(locContfim).campo1, 1, 3), 3, "E", 1)
                        supMontaLinha(locLinha, Mid$(locEmpresas(locContfim).campo2, 1, 27), 27, "E", 5)
                        supMontaLinha(locLinha, Mid$(locEmpresas(locContfim).campo3, 1, 40), 40, "E", 34)
                        supImprimeLinha(locLinha, "")
                    Next

                    'Finalizando o Relatório.
                    supFinalizaRelatorio(Nothing)
                    VB6Methods.DoEvents6()

                End If
            Else

                'Iniciando a Impressão do Relatório.
                ReDim Preserve locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1) + 1)
                ' Same single-entry fallback as the type 0 case, with no AbreEmpresa call and no
                ' report.
                locEmpresas(VB6ArrayMethods.UBound6(locEmpresas, 1)).campo1 = VB6Methods.Format6(glbCdEmpresa, "000", 0, 0)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True when the SQL Server sysobjects catalog lists an object named CagedAgrupada, and
    ''' False when it does not or the query cannot be run.
    ''' </summary>
    Private Function ExisteTabelaCagedAgrupada() As Boolean

        ExisteTabelaCagedAgrupada = False
        glbSQL = "SELECT name FROM sysobjects"
        glbSQL = glbSQL & "   WHERE name = 'CagedAgrupada'"

        Dim rsAG As DAORecordset

        ' Writes the query to the debug output only; it has no effect on the result.
        Debug.Print(glbSQL)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPDynamic, glbPlataforma, rsAG) = True Then
            ' Any returned row counts as existence, since the catalog is filtered by exact name.
            If rsAG.EOF = False Then
                'existe
                ExisteTabelaCagedAgrupada = True
            End If
        End If


    End Function


End Class
