' Prints a report of the rows in the Caged table of the open company database: each employee
' movement with its reason code, description and pay, grouped by movement type. When Form_Load
' finds a TpEmpresa other than 1, the rows are also grouped by company and branch. When the
' company code changes in the report loop, Abre_EmpresaCaged opens that company's database, checks
' its version through RetornaVersao and its payroll date, and fills locFilial with branch names
' and formatted registration numbers for the branch headings. The month field defaults to the
' payroll reference date and may not be later than it.
Imports VBLibrary
Imports Torravo.SULibrary

Public Class clrConferenciaCaged
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Company database handles set by Abre_EmpresaCaged; RetornaVersao reads VersaoBanco through
    ''' them, so they must be open before it runs.
    ''' </summary>
    Private LocDataBaseEmpresaODBC As DAODatabase
    Private LocDataBaseEmpresa As DAODatabase

    ''' <summary>
    ''' Untyped; mskdtMovimento_Leave stores "01/" plus the field text here.
    ''' </summary>
    Private LocDtMovimento
    ''' <summary>
    ''' Formatted as four digits to build the directory that Abre_EmpresaCaged switches to.
    ''' </summary>
    Private locCdEmpresa As Short

    Dim locEmpresas() As typQualquer
    Dim LocProcessoOk As Short
    ''' <summary>
    ''' Filled by sbbButtonBar_Imprime; each entry is a two-character reason code followed by its
    ''' description, split apart again by DescricaoCaged.
    ''' </summary>
    Private LocDescricaoCaged() As String

    ''' <summary>
    ''' Branch list built by Abre_EmpresaCaged: index 0 stays empty, and entries from 1 hold campo1
    ''' as the three-digit branch code, campo2 as the branch name and campo3 as the formatted
    ''' registration number.
    ''' </summary>
    Private locFilial() As typQualquer
    Private locMsg As String = ""

    ''' <summary>
    ''' TpEmpresa from InstalacaoCaged; 1 sorts Caged by movement type only and skips company and
    ''' branch breaks, while any other value adds them.
    ''' </summary>
    Private locTipoEmpresa As Short

    Public WithEvents mskdtMovimento As SUControls.ISUMask

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns "" when the company is accepted or when a step fails quietly, and a message when the
    ''' version or payroll date does not match; the caller stops the report on any non-empty result.
    ''' On Error Resume Next makes failing statements continue instead of raising.
    ''' </summary>
    Private Function Abre_EmpresaCaged(PEmpresa, PFilial) As String

        Dim LocRsInstalacaoCaged As DAORecordset
        Dim LocRsTmp0 As DAORecordset
        Dim LocRsEmpresa As DAORecordset
        Dim LocRsInstalacaoBiro As DAORecordset

        Err.Number = 0

        'Verifica Diretório de Empresa
        On Error Resume Next

        Abre_EmpresaCaged = ""

        ' Puts exactly one backslash between glbPathDatabase and the four-digit code, e.g.
        ' "C:\Dados" with code 7 gives "C:\Dados\0007".
        ChDir(glbPathDatabase + If(Right(glbPathDatabase, 1) = "\", "", "\") + VB6Methods.Format6(locCdEmpresa, "0000"))

        glbItemSelect = TraduzBancoDadosINI(PEmpresa)

        'Abre database empresa
        glbSQL = "Select * from master.dbo.sysdatabases where upper(name) = '" & Replace(UCase(glbItemSelect), "'", "''") & "'"

        ' With no target recordset given, supCreateRecordset leaves its result in glbSnapShot,
        ' which is read and closed below.
        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
            Exit Function
        End If

        'Retorna caso não exista database
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            LocDataBaseEmpresa.Close()
            Exit Function
        End If

        glbSnapShot.Close()

        If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", LocDataBaseEmpresaODBC) = False Then
            Exit Function
        End If

        ' A QueryTimeout of 0 lets queries on the company database run with no time limit.
        LocDataBaseEmpresaODBC.QueryTimeout = 0

        ' RetornaVersao gives -1 when VersaoBanco is missing or has a null number, so such
        ' databases also fail this fixed-version check.
        If RetornaVersao() <> 5220100 Then
            Abre_EmpresaCaged = "Versão Empresa <> Empresa Geração"
            LocDataBaseEmpresa.Close()
            If glbPlataforma <> 1 Then
                LocDataBaseEmpresaODBC.Close()
            End If

            Exit Function
        End If


        If Not supCreateRecordset("Empresa", 128, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, LocRsEmpresa) Then
            Exit Function
        End If
        ' The company's payroll month in Empresa.dtFolha must equal glbDtRef, or the company is
        ' refused.
        If LocRsEmpresa("dtFolha").Value <> glbDtRef Then
            Abre_EmpresaCaged = "Data de Competência não é igual"
            LocRsEmpresa.Close()
            LocDataBaseEmpresa.Close()
            If glbPlataforma <> 1 Then
                LocDataBaseEmpresaODBC.Close()
            End If
            Exit Function
        End If
        LocRsEmpresa.Close()


        'Valida se vai verificar por CNPJ ou CPF
        If Not supCreateRecordset("InstalacaoBiro", 128, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, LocRsInstalacaoBiro) Then
        End If

        ' Whether any branch-level rows (cdfilial above 0) exist decides which of the two branch
        ' queries below is used.
        glbSQL = "Select * from InstalacaoCaged where cdfilial > 0 order by cdFilial"

        If Not supCreateRecordset(glbSQL, 128, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, LocRsInstalacaoCaged) Then
            LocRsInstalacaoBiro.Close()
        Else

            If Not LocRsInstalacaoCaged.EOF Then
                glbSQL = "select * from Empresa, InstalacaoBiro, InstalacaoCaged, Filial"
                glbSQL = glbSQL & " where Filial.cdFilial = InstalacaoCaged.cdFilial"

            Else
                glbSQL = "Select Empresa.NrInscricao as NrInscricaoEmpresa, "
                glbSQL = glbSQL & "Filial.NrInscricao as NrInscricaoFilial, "
                glbSQL = glbSQL & "Filial.CdFilial,Filial.NmFilial "
                glbSQL = glbSQL & "from Empresa, InstalacaoBiro, Filial "
                glbSQL = glbSQL & "where Filial.cdFilial = Empresa.cdFilial"
            End If

            If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, LocRsTmp0) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If

            'Redefine locFilial chamado na função supPermissaoEmpresa para conter o CGC Filial
            ReDim locFilial(0)
            Do While Not LocRsTmp0.EOF
                ReDim Preserve locFilial(VB6ArrayMethods.UBound6(locFilial) + 1)
                locFilial(VB6ArrayMethods.UBound6(locFilial)).campo1 = VB6Methods.Format6(LocRsTmp0("cdFilial").Value, "000")
                locFilial(VB6ArrayMethods.UBound6(locFilial)).campo2 = LocRsTmp0("NmFilial").Value

                ' For type 1 the company root is cut to its first 10 formatted characters, then a
                ' slash and the branch part, with a dash before its last two digits: 123 formats
                ' as "0001-23". Type 4 and any other type use only the company number.
                If LocRsTmp0("tpInscricao").Value = 1 Then  ' CNPJ
                    locFilial(VB6ArrayMethods.UBound6(locFilial)).campo3 = Mid(VB6Methods.Format6(LocRsTmp0("NrInscricaoEmpresa").Value, "00,000,000"), 1, 10) & "/" & VB6Methods.Format6(LocRsTmp0("NrInscricaoFilial").Value, "0000-00")
                ElseIf LocRsTmp0("tpInscricao").Value = 4 Then ' CEI
                    locFilial(VB6ArrayMethods.UBound6(locFilial)).campo3 = VB6Methods.Format6(LocRsTmp0("NrInscricaoEmpresa").Value, "###,###,###-##")
                Else
                    locFilial(VB6ArrayMethods.UBound6(locFilial)).campo3 = VB6Methods.Format6(LocRsTmp0("NrInscricaoEmpresa").Value, "###########")
                End If
                LocRsTmp0.MoveNext()
            Loop
            LocRsTmp0.Close()
            LocRsInstalacaoBiro.Close()
            LocRsInstalacaoCaged.Close()
            ' Both company handles are closed once locFilial is built; only locFilial is used by
            ' the report afterwards.
            LocDataBaseEmpresa.Close()
            If glbPlataforma <> 1 Then
                LocDataBaseEmpresaODBC.Close()
            End If

        End If

    End Function

    ''' <summary>
    ''' An empty field gets the month and year digits of glbDtRef, two for the month followed by
    ''' four for the year.
    ''' </summary>
    Public Sub mskdtMovimento_Enter()
        Try

            If mskdtMovimento.Text = "" Then
                mskdtMovimento.Text = VB6Methods.Format6(glbDtRef, "mmyyyy")
            End If

        Catch ex As Exception
            supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Walks Caged once in sort order and prints control-break totals. Contador counts the rows of
    ''' the current group and is printed then reset at each branch or movement-type change.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim locLinha As String = ""
        Dim LocPagina As Short
        Dim Contador As Short
        Dim LocRsCaged As DAORecordset
        Dim locTotal As Short
        Dim LocTMovimentacao(4) As String

        ' Indexed by TpCGD, from 1 to 4; index 0 is unused.
        LocTMovimentacao(1) = "Entradas"
        LocTMovimentacao(2) = "Saídas"
        LocTMovimentacao(3) = "Transferências de Entrada"
        LocTMovimentacao(4) = "Transferências de Saida"

        ReDim LocDescricaoCaged(11)
        LocDescricaoCaged(1) = "10Primeiro Emprego"
        LocDescricaoCaged(2) = "20Reemprego"
        LocDescricaoCaged(3) = "35Reintegração"
        LocDescricaoCaged(4) = "70Transferência de Entrada"
        LocDescricaoCaged(5) = "31Dispensa sem Justa Causa"
        LocDescricaoCaged(6) = "32Dispensa por Justa Causa"
        LocDescricaoCaged(7) = "40A Pedido (Espontâneo)"
        LocDescricaoCaged(8) = "45Término de Contrato"
        LocDescricaoCaged(9) = "50Aposentado"
        LocDescricaoCaged(10) = "60Morte"
        LocDescricaoCaged(11) = "80Transferência de Saída"

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        ' From here, errors jump to Err_Imprime, where supVerificaErro decides between retrying
        ' and clearing the form.
        On Error GoTo Err_Imprime

        ' The sort order must match the break logic: company, branch and movement type when breaks
        ' are done, otherwise movement type alone.
        If locTipoEmpresa = 1 Then
            glbSQL = "Select * from Caged order by TpCGD"
        Else
            glbSQL = "Select * from Caged order by CdEmpresa, CdFilial, TpCGD"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, LocRsCaged) Then
            Exit Sub
        End If

        If LocRsCaged.EOF Then
            supSMsgBox("Não Existem Dados para Impressão!", vbOKOnly + vbExclamation)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            LocRsCaged.Close()
            Exit Sub

        End If

        ' Report layout 139 gets the company name and the reference month as its header
        ' parameters.
        If Not supInicializaRelatorio(139, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy") & "@>", Nothing) Then
            Exit Sub
        End If
        Dim locEmp As Short
        Dim locFil As Short

        ' The starting branch comes from Empresa for a single company, otherwise from the first
        ' Caged row.
        If locTipoEmpresa = 1 Then
            glbSQL = "SELECT * FROM Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                locFil = glbSnapShot("cdFilial").Value
                glbSnapShot.Close()
            End If
        Else
            locFil = LocRsCaged("cdFilial").Value
        End If

        ' One 132-character buffer is reused for every line sent to supImprimeLinha.
        locLinha = Space(132)

        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Nome", 40, "E", 1)
        supMontaLinha(locLinha, "Motivo", 25, "E", 45)
        supMontaLinha(locLinha, "Remuneração", 14, "D", 72)
        supImprimeLinha(locLinha, "")

        ' LocPagina holds the current movement type, not a page number; it indexes
        ' LocTMovimentacao.
        LocPagina = LocRsCaged("TpCGD").Value


        supMontaLinha(locLinha, VB6Methods.Format6(locFil, "000") & "-" & Mid(BuscaDescricao("Filial", locFil, "cdFilial", "nmFilial"), 1, 46), 50, "E", 1)


        supImprimeLinha(locLinha, "")

        ' Cleared here so company headings appear only for branches loaded by Abre_EmpresaCaged
        ' during this run.
        ReDim locFilial(0)

        Do While Not LocRsCaged.EOF

            If locTipoEmpresa = 1 Then
                locEmp = glbCdEmpresa
            Else
                ' Rows of glbCdEmpresa need no reopening; any other company code triggers
                ' Abre_EmpresaCaged.
                If locEmp = 0 Then locEmp = glbCdEmpresa
                If locEmp <> LocRsCaged("cdEmpresa").Value Then

                    ' A non-empty message stops the report at SAI_ENVIA_CAGED. On success, locFil
                    ' = 0 forces a branch break on the next check.
                    locMsg = Abre_EmpresaCaged(LocRsCaged("cdEmpresa").Value, LocRsCaged("cdFilial").Value)
                    If locMsg <> "" Then
                        supSMsgBox("Empresa: " & VB6Methods.Str6(LocRsCaged("cdEmpresa").Value) & " " & locMsg, vbOKOnly + vbExclamation)
                        GoTo SAI_ENVIA_CAGED
                    Else
                        locEmp = LocRsCaged("cdEmpresa").Value
                        locFil = 0

                    End If
                End If
            End If

            ' A single company prints no branch breaks.
            If locTipoEmpresa = 1 Then

            ElseIf locFil <> LocRsCaged("cdFilial").Value Then
                ' Prints the total of the group being closed, then the new branch heading.
                If Contador > 0 Then
                    supMontaLinha(locLinha, "Total de " & Mid(LocTMovimentacao(LocPagina), 1, 31) & ":", 40, "E", 20)
                    supMontaLinha(locLinha, Mid(Contador, 1, 5), 5, "E", 62)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    locFil = LocRsCaged("cdFilial").Value

                    supMontaLinha(locLinha, VB6Methods.Format6(LocRsCaged("cdFilial").Value, "000") & "-" & Mid(BuscaDescricao("Filial", locFil, "cdFilial", "nmFilial"), 1, 46), 50, "E", 1)

                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    Contador = 0
                End If
                ' When the new branch is in locFilial, a boxed block with its name and
                ' registration number is printed and locFil is updated.
                For locTotal = 1 To VB6ArrayMethods.UBound6(locFilial)
                    If locFilial(locTotal).campo1 = VB6Methods.Format6(LocRsCaged("cdFilial").Value, "000") Then
                        Dim lochRL As String = VB6Methods.String6(96, "-")
                        supImprimeLinha(lochRL, "")
                        supMontaLinha(locLinha, "Empresa   : ", 13, "E", 1)
                        supMontaLinha(locLinha, Mid(locFilial(locTotal).campo2, 1, 60), 60, "E", 15)
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "C.G.C.    : ", 13, "E", 1)
                        supMontaLinha(locLinha, Mid(locFilial(locTotal).campo3, 1, 60), 60, "E", 15)
                        supImprimeLinha(locLinha, "")
                        lochRL = VB6Methods.String6(96, "-")
                        supImprimeLinha(lochRL, "")
                        locFil = LocRsCaged("cdFilial").Value
                        Exit For
                    End If
                Next
            End If

            ' A movement-type change closes the previous type's total and prints the new type's
            ' title.
            If LocPagina <> LocRsCaged("TpCGD").Value Then
                If Contador > 0 Then

                    supMontaLinha(locLinha, "Total de " & Mid(LocTMovimentacao(LocPagina), 1, 31) & ":", 40, "E", 20)
                    supMontaLinha(locLinha, Mid(Contador, 1, 5), 5, "E", 62)
                    supImprimeLinha(locLinha, "")
                    supImprimeLinha(locLinha, "")
                    Contador = 0

                End If

                supMontaLinha(locLinha, Mid(LocTMovimentacao(LocRsCaged("TpCGD").Value), 1, 40), 40, "E", 1)
                supImprimeLinha(locLinha, "")
                LocPagina = LocRsCaged("TpCGD").Value


            End If

            ' Column headings are repeated after the report moves to a new page.
            If glbSaltouPagina Then
                supMontaLinha(locLinha, "Nome", 40, "D", 1)
                supMontaLinha(locLinha, "Motivo", 25, "D", 45)
                supMontaLinha(locLinha, "Remuneração", 14, "D", 72)
                supImprimeLinha(locLinha, "")
            End If

            supMontaLinha(locLinha, Mid(LocRsCaged("nmfuncionarioCGD").Value, 1, 40), 40, "E", 1)

            ' Columns: name at 1 for 40, reason code at 41 for 3, description at 45 for 25, pay at
            ' 72 for 14.
            supMontaLinha(locLinha, Mid(LocRsCaged("CdMotivoCGD").Value, 1, 3), 3, "E", 41)


            supMontaLinha(locLinha, Mid(DescricaoCaged(LocRsCaged("CdMotivoCGD").Value), 1, 25), 25, "E", 45)

            supMontaLinha(locLinha, VB6Methods.Format6(funFormataValor(LocRsCaged("VlRemuneracaoCGD").Value, 2), "###,###,##0.00"), 14, "D", 72)


            supImprimeLinha(locLinha, "")

            Contador = Contador + 1

            LocRsCaged.MoveNext()

        Loop

        ' Closes the last group still open when the rows run out.
        If Contador > 0 Then
            supMontaLinha(locLinha, Mid("Total de " & LocTMovimentacao(LocPagina), 1, 40) & ":", 40, "E", 20)
            supMontaLinha(locLinha, Mid(Contador, 1, 5), 5, "E", 62)
            supImprimeLinha(locLinha, "")
        End If


' Reached both at the normal end and when a company is refused, so the recordset and report are
' always finished here.
SAI_ENVIA_CAGED:

        LocRsCaged.Close()

        supFinalizaRelatorio()

        supVoltaCampo(sbbButtonBar)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Err_Imprime:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Result 1 resumes at the failing statement, 2 clears the form, and any other value leaves
        ' the sub.
        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Form)

        End Select

    End Sub

    ''' <summary>
    ''' Compares the code as text with the first two characters of each entry and returns up to 25
    ''' characters after them, e.g. 31 gives "Dispensa sem Justa Causa". An unknown code returns "
    ''' ", and if several entries match, the last one wins.
    ''' </summary>
    Private Function DescricaoCaged(PCodigo) As String


        DescricaoCaged = " "
        Dim I As Short

        For I = 1 To VB6ArrayMethods.UBound6(LocDescricaoCaged)
            If CStr(PCodigo) = Mid(LocDescricaoCaged(I), 1, 2) Then
                DescricaoCaged = Mid(LocDescricaoCaged(I), 3, 25)
            End If
        Next

    End Function

    ''' <summary>
    ''' Requires rows in InstalacaoBiro and InstalacaoCaged, and takes locTipoEmpresa from the first
    ''' InstalacaoCaged row.
    ''' </summary>
    Public Sub Form_Load()

        Dim LocRSInstalacaoCaged As DAORecordset
        Dim LocRsInstalacaoBiro As DAORecordset

        Try

            ajustaPropriedadesPadrao(Form)
            glbContextIDFuncao = 116000

            glbSQL = "Select * from InstalacaoBiro"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, LocRsInstalacaoBiro) Then
                Exit Sub
            End If


            ' An empty InstalacaoBiro warns and sends Ctrl+F4 but does not return, so the
            ' InstalacaoCaged check still runs.
            If LocRsInstalacaoBiro.EOF Then

                supSMsgBox("Falta Parametrização do Caged!", vbOKOnly + vbExclamation)
                SendKeys("^{F4}")

            End If


            LocRsInstalacaoBiro.Close()
            glbSQL = "SELECT TOP 1 * FROM Instalacaocaged"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, LocRSInstalacaoCaged) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If LocRSInstalacaoCaged.EOF Then
                LocRSInstalacaoCaged.Close()

                supSMsgBox("Falta Parametrização do Caged!", vbOKOnly + vbExclamation)
                ' On the desktop the form is shrunk to zero size before Ctrl+F4 is sent.
                If supAmbienteDesktop() Then
                    Form.Width = 0
                    Form.Height = 0
                End If
                SendKeys("^{F4}")
                Exit Sub
            End If
            locTipoEmpresa = LocRSInstalacaoCaged("TpEmpresa").Value
            LocRSInstalacaoCaged.Close()

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err)
            Exit Sub

        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

    End Sub


    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    ''' <summary>
    ''' Checks the field, then requires a valid date no later than glbDtRef. Prefixing "01/" turns
    ''' the month and year into the first day of that month for IsDate6 and CDate6.
    ''' </summary>
    Public Sub mskdtMovimento_Leave()

        Try
            If Not supValidaCampo(mskdtMovimento) Then Exit Sub
            If Not supCampoPreenchido(mskdtMovimento) Then Exit Sub

            'Verifica se é data.
            If Not VB6Methods.IsDate6("01/" & mskdtMovimento.FormattedText) Then

                supSMsgBox("Data Inválida!", vbOKOnly + vbExclamation)
                supVoltaCampo(mskdtMovimento)
                Exit Sub

            End If

            If VB6Methods.CDate6("01/" & mskdtMovimento.FormattedText) > VB6Methods.CDate6(glbDtRef) Then

                supSMsgBox("Data Movimento maior que Data da Folha!", vbOKOnly + vbExclamation)
                supVoltaCampo(mskdtMovimento)

            End If

            LocDtMovimento = "01/" & mskdtMovimento.FormattedText
        Catch ex As Exception
            supTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Returns nrVersao from VersaoBanco, or -1 when the table is missing, the query fails or the
    ''' value is null.
    ''' </summary>
    Private Function RetornaVersao() As Integer

        Dim LocRsTmp As DAORecordset

        RetornaVersao = -1

        On Error Resume Next

        ' Reading the table's name only tests that VersaoBanco exists; if it doesn't, Err.Number
        ' is set and the function returns -1.
        glbSQL = LocDataBaseEmpresa.TableDefs("VersaoBanco").Name

        If Err.Number <> 0 Then
            RetornaVersao = -1

        Else
            glbSQL = "Select * from VersaoBanco"

            If Not supCreateRecordset(glbSQL, 0, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, LocRsTmp) Then
                Exit Function
            End If

            If IsNull(LocRsTmp("nrVersao").Value) Then
                RetornaVersao = -1

            Else

                RetornaVersao = LocRsTmp("nrVersao").Value
            End If

            LocRsTmp.Close()

        End If

    End Function

End Class
