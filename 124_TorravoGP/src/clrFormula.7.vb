' Turns the codes used in payroll formulas into readable text and reads related rows from the
' company database. Pesquisa_Descricao_Conteudo maps a two-letter content type to a lookup, and
' Pesquisa_Descricao_Lancamento maps the same codes to fixed labels. Each lookup builds its query
' in the shared glbSQL, opens a snapshot through supCreateRecordset, reads the first row if there
' is one, and closes it. Pesquisa_Verba also sets locSinalVerba as it reads. ReabreArquivo and
' sequencia both replace the shared snpFormula recordset, and sequencia uses it to fill
' mskcdFormula with the next free formula code.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary

Partial Public Class clrFormula
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns the description of the item that a formula content code points to. Several types
    ''' share one lookup: VM, VB, VI, VC, VL, HC, QI, QM, HI, HM and VA all read the verba table. FC
    ''' and MC both read FaixaCalculo, and CT and AR both call Pesquisa_ConstanteCalculo. CL, IR, IF
    ''' and II return an empty string without a query.
    ''' </summary>
    Private Function Pesquisa_Descricao_Conteudo(ByVal PTipoConteudo As String, ByVal PConteudo As Short) As String

        Dim TDescricao As String

        ' Set first so that a type matching no Case returns an empty string instead of Nothing.
        TDescricao = ""

        Select Case PTipoConteudo

            Case "VM"
                ' The extra parentheses make the Short an expression that is passed as the Object
                ' parameter. The callee takes it ByVal, so they change nothing.
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "VB"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "VI"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "VC"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "VL"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "IE"
                TDescricao = Pesquisa_IndicadorEconomico((PConteudo))

            Case "HC"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "FT"
                TDescricao = Pesquisa_FaixaTempo((PConteudo))

            Case "FC"
                TDescricao = Pesquisa_FaixaCalculo((PConteudo))

            Case "CT"
                TDescricao = Pesquisa_ConstanteCalculo((PConteudo))

            Case "FS"
                TDescricao = Pesquisa_EstruturaSalarial((PConteudo))

            Case "CG"
                TDescricao = Pesquisa_Cargo((PConteudo))

            Case "CL"
                TDescricao = ""

            Case "MC"
                TDescricao = Pesquisa_FaixaCalculo((PConteudo))

            Case "QD"
                TDescricao = Pesquisa_InstalacaoDependente((PConteudo))

            Case "AR"
                TDescricao = Pesquisa_ConstanteCalculo((PConteudo))

            Case "IR"
                TDescricao = ""

            Case "IF"
                TDescricao = ""

            Case "II"
                TDescricao = ""

            Case "QI"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "QM"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "HI"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "HM"
                TDescricao = Pesquisa_Verba((PConteudo))

            Case "ZP"
                ' ZP and ZN query only for positive codes. Zero or a negative code gives ""
                ' without touching the database, so locSinalVerba keeps whatever value it had.
                If PConteudo > 0 Then
                    TDescricao = Pesquisa_Verba((PConteudo))
                Else
                    TDescricao = ""
                End If

            Case "ZN"
                If PConteudo > 0 Then
                    TDescricao = Pesquisa_Verba((PConteudo))
                Else
                    TDescricao = ""
                End If

            Case "FI"
                ' Pesquisa_Filtro declares no return type, so it returns Object, which is
                ' converted to String here.
                TDescricao = Pesquisa_Filtro(PConteudo)

            Case "TR"

                ' Builds rounding text from the number alone, with no lookup: 0 gives "na parte
                ' inteira", 1 gives "em 1 casa decimal", 3 gives "em 3 casas decimais".
                If PConteudo = 0 Then
                    TDescricao = "na parte inteira"
                ElseIf PConteudo = 1 Then
                    TDescricao = "em " & PConteudo & " casa decimal"
                Else
                    TDescricao = "em " & PConteudo & " casas decimais"
                End If

            Case "CD"
                ' The count is concatenated directly, so 2 gives "2 casas decimais no resultado".
                TDescricao = PConteudo & " casas decimais no resultado"

            Case "VA"
                TDescricao = Pesquisa_Verba((PConteudo))

        End Select

        Return TDescricao

    End Function

    ''' <summary>
    ''' Returns a fixed "code - name" label for a launch code, with no database access. It covers
    ''' the same codes as Pesquisa_Descricao_Conteudo, and any other value returns "". The parameter
    ''' is Object, so each Case compares it with a string at run time.
    ''' </summary>
    Private Function Pesquisa_Descricao_Lancamento(ByVal PLancamento As Object) As String

        Dim TDescricao As String

        TDescricao = ""

        Select Case PLancamento

            Case "VM"
                TDescricao = "VM - Valor Mensal"

            Case "VB"
                TDescricao = "VB - Valor Base"

            Case "VI"
                TDescricao = "VI - Valor Integral"

            Case "VL"
                TDescricao = "VL - Valor Lançado"

            Case "VC"
                TDescricao = "VC - Valor Movimento"

            Case "IE"
                TDescricao = "IE - Indicador Econômico"

            Case "HC"
                TDescricao = "HC - Horas Calendário"

            Case "FT"
                TDescricao = "FT - Faixa de Tempo"

            Case "FC"
                TDescricao = "FC - Faixa de Comparação"

            Case "CT"
                TDescricao = "CT - Constante de Cálculo"

            Case "FS"
                TDescricao = "FS - Faixa Salarial"

            Case "CG"
                TDescricao = "CG - Cargo/Faixa Fixado"

            Case "CL"
                TDescricao = "CL - Cargo/Faixa Lançado"

            Case "MC"
                TDescricao = "MC - Memória de Cálculo"

            Case "QD"
                TDescricao = "QD - Dependentes"

            Case "AR"
                TDescricao = "AR - Arredondamento"

            Case "IR"
                TDescricao = "IR - Imposto de Renda"

            Case "IF"
                TDescricao = "IF - INSS Funcionário"

            Case "II"
                TDescricao = "II - INSS IR"

            Case "QI"
                TDescricao = "QI - Qtde. Integral"

            Case "QM"
                TDescricao = "QM - Qtde. Mensal"

            Case "HI"
                TDescricao = "HI - Horas Integral"

            Case "HM"
                TDescricao = "HM - Horas Mensal"

            Case "ZP"
                TDescricao = "ZP - Zera Positivo"

            Case "ZN"
                TDescricao = "ZN - Zera Negativo"

            Case "FI"
                TDescricao = "FI - Filtro"

            Case "TR"
                TDescricao = "TR - Trunca Resultado"

            Case "CD"
                TDescricao = "CD - Casas Decimais"

            Case "VA"
                TDescricao = "VA - Valor Acumulado"

        End Select

        Return TDescricao

    End Function

    ''' <summary>
    ''' Code 0 returns the generic label "Estrutura Salarial" without running a query. Any other
    ''' code is looked up in SalarioEstrutura.
    ''' </summary>
    Private Function Pesquisa_EstruturaSalarial(ByVal PParametro As Object) As String
        Dim snpEstruturaSalarial As VBLibrary.DAORecordset

        If PParametro = 0 Then
            Pesquisa_EstruturaSalarial = "Estrutura Salarial"
        Else
            Pesquisa_EstruturaSalarial = ""

            glbSQL = "SELECT dsEstruturaSalarial FROM SalarioEstrutura " & _
                     " WHERE cdEstruturaSalarial = " & PParametro

            ' A result of -1 from supCreateRecordset means the recordset could not be opened. The
            ' function returns "" at once, and there is nothing to close.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpEstruturaSalarial) = -1 Then Return ""

            ' When no row matches the code, EOF is True and the "" assigned above is returned.
            If snpEstruturaSalarial.EOF = False Then
                Pesquisa_EstruturaSalarial = snpEstruturaSalarial("dsEstruturaSalarial").Value
            End If

            ' Closed once the single value has been read, so no recordset stays open after the
            ' call.
            snpEstruturaSalarial.Close()
        End If

    End Function

    ''' <summary>
    ''' Looks up a calculation range by code regardless of its TpFaixa, so it matches every range
    ''' type.
    ''' </summary>
    Private Function Pesquisa_FaixaCalculo(ByVal PParametro As Object) As String

        Dim snpFaixaCalculo As VBLibrary.DAORecordset

        Pesquisa_FaixaCalculo = ""

        glbSQL = "SELECT dsFaixa FROM FaixaCalculo WHERE cdFaixa = " & PParametro

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpFaixaCalculo) = -1 Then Return ""

        If snpFaixaCalculo.EOF = False Then
            Pesquisa_FaixaCalculo = snpFaixaCalculo("dsFaixa").Value
        End If

        snpFaixaCalculo.Close()

    End Function

    ''' <summary>
    ''' Same lookup as Pesquisa_FaixaCalculo but limited to rows with TpFaixa 'T'. A code that
    ''' exists with another type returns "".
    ''' </summary>
    Private Function Pesquisa_FaixaCalculo_T(ByVal PParametro As Object) As String

        Dim snpFaixaCalculo As VBLibrary.DAORecordset

        Pesquisa_FaixaCalculo_T = ""

        glbSQL = "SELECT dsFaixa FROM FaixaCalculo WHERE cdFaixa = " & PParametro & " AND TpFaixa = 'T' "

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpFaixaCalculo) = -1 Then Return ""

        If snpFaixaCalculo.EOF = False Then
            Pesquisa_FaixaCalculo_T = snpFaixaCalculo("dsFaixa").Value
        End If

        snpFaixaCalculo.Close()

    End Function

    ''' <summary>
    ''' Reads the description of a time range from FaixaTempo, returning "" on failure or when no
    ''' row matches.
    ''' </summary>
    Private Function Pesquisa_FaixaTempo(ByVal PParametro As Object) As String
        Dim snpFaixaTempo As VBLibrary.DAORecordset

        Pesquisa_FaixaTempo = ""

        glbSQL = "SELECT dsFaixa FROM FaixaTempo WHERE cdFaixa = " & PParametro

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpFaixaTempo) = -1 Then Return ""

        If snpFaixaTempo.EOF = False Then
            Pesquisa_FaixaTempo = snpFaixaTempo("dsFaixa").Value
        End If

        snpFaixaTempo.Close()

    End Function

    Private Function Pesquisa_Filtro(ByVal PParametro As Object)

        Dim snpFiltro As VBLibrary.DAORecordset
        Pesquisa_Filtro = ""

        ' Selects every column, but only DsFiltro is read.
        glbSQL = "SELECT * FROM Filtro WHERE cdFiltro = " & PParametro

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpFiltro) = -1 Then Return ""

        If snpFiltro.EOF = False Then
            Pesquisa_Filtro = snpFiltro("DsFiltro").Value
        End If

        snpFiltro.Close()

    End Function

    Private Function Pesquisa_IndicadorEconomico(ByVal PParametro As Object) As String

        Dim snpIndicadorEconomico As VBLibrary.DAORecordset

        Pesquisa_IndicadorEconomico = ""

        glbSQL = "SELECT dsIndicador FROM IndicadorEconomico WHERE cdIndicador = " & PParametro

        ' Unlike the other lookups in this class, this one queries glbDatabase and glbDataBaseODBC
        ' instead of the company database.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpIndicadorEconomico) = -1 Then Return ""

        If snpIndicadorEconomico.EOF = False Then
            Pesquisa_IndicadorEconomico = snpIndicadorEconomico("DsIndicador").Value
        End If

        snpIndicadorEconomico.Close()

    End Function

    Private Function Pesquisa_InstalacaoDependente(ByVal PParametro As Object) As String

        Dim snpTaxaMedia As VBLibrary.DAORecordset

        Pesquisa_InstalacaoDependente = ""

        ' Joins InstalacaoDependente to verba on cdVerba. A verba's abbreviated description is
        ' returned only when that verba code also appears in InstalacaoDependente, otherwise the
        ' result is "".
        glbSQL = "SELECT Verba.cdVerba, Verba.dsAbreviada FROM InstalacaoDependente, verba"
        glbSQL = glbSQL & " WHERE InstalacaoDependente.cdVerba = verba.cdVerba"
        glbSQL = glbSQL & " AND InstalacaoDependente.cdVerba = " & PParametro

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpTaxaMedia) = -1 Then Return ""

        If snpTaxaMedia.EOF = False Then
            Pesquisa_InstalacaoDependente = snpTaxaMedia("DsAbreviada").Value
        End If

        snpTaxaMedia.Close()

    End Function

    ''' <summary>
    ''' Returns the abbreviated description of a verba and, as a side effect, records its sign in
    ''' locSinalVerba. Callers that read locSinalVerba depend on this having run for the verba they
    ''' just looked up.
    ''' </summary>
    Private Function Pesquisa_Verba(ByVal PParametro As Object) As String


        Dim snpVerba As VBLibrary.DAORecordset


        Pesquisa_Verba = ""

        glbSQL = "SELECT dsAbreviada,tpCategoria FROM verba WHERE cdVerba = " & PParametro

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpVerba) = -1 Then Return ""

        If snpVerba.EOF = False Then
            Pesquisa_Verba = snpVerba("DsAbreviada").Value
            ' Category "D" yields "-", and any other category yields "+". If the query fails or
            ' finds no row, locSinalVerba is left unchanged.
            If snpVerba("TpCategoria").Value = "D" Then
                locSinalVerba = "-"
            Else
                locSinalVerba = "+"
            End If
        End If

        snpVerba.Close()

    End Function
    ''' <summary>
    ''' Reads an absence description from Ausencia by code. It follows the same pattern as the other
    ''' lookups, returning "" on failure or when no row matches.
    ''' </summary>
    Private Function PesquisaAusencia(ByVal PParametro As Object) As String

        Dim snpVerba As VBLibrary.DAORecordset

        PesquisaAusencia = ""

        glbSQL = "SELECT dsAusencia FROM Ausencia WHERE cdAusencia = " & PParametro

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpVerba) = -1 Then Return ""

        If snpVerba.EOF = False Then
            PesquisaAusencia = snpVerba("DsAusencia").Value
        End If

        snpVerba.Close()

    End Function
    ''' <summary>
    ''' Reports whether any verba references the given formula. It returns -1 if at least one row
    ''' exists and 0 otherwise, following the VB True/False numeric convention.
    ''' </summary>
    Private Function PesquisaVerbaFormula(ByVal PFormula As Short) As Short
        Dim snpVerba As VBLibrary.DAORecordset    ' Estrutura do registro Verba

        ' Assigning False to a Short stores 0. The query-failure path also returns False, so a
        ' failed query reads the same as "not referenced".
        PesquisaVerbaFormula = False

        glbSQL = "SELECT cdVerba FROM verba WHERE cdFormula = " & PFormula

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpVerba) = -1 Then Return False

        If snpVerba.EOF = False Then
            PesquisaVerbaFormula = -1
        End If

        snpVerba.Close()


    End Function

    Public Sub Picture1_Click()

    End Sub

    ''' <summary>
    ''' Reloads snpFormula with every formula in ascending cdFormula order. It replaces whatever
    ''' recordset snpFormula held before, including the descending one set by sequencia.
    ''' </summary>
    Private Sub ReabreArquivo()

        glbSQL = "SELECT * FROM Formula ORDER BY cdFormula"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpFormula) = -1 Then Exit Sub

    End Sub

    ''' <summary>
    ''' Proposes the next formula code. Sorting descending puts the highest existing code in the
    ''' first row: with codes 1 to 41 present, the field gets 42, and an empty table gives 1.
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "SELECT * FROM Formula ORDER BY cdFormula DESC"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpRsSnapshot, glbPlataforma, snpFormula) = -1 Then Exit Sub

        If snpFormula.EOF = False Then
            ' Adds 1 to the highest code. The number is converted to text when it is assigned to
            ' the masked field.
            mskcdFormula.Text = snpFormula("CdFormula").Value + 1
        Else
            ' No formulas exist yet, so numbering starts at 1.
            mskcdFormula.Text = 1
        End If

    End Sub


End Class
