' Builds the organ and program subtotal lines of the expense comparison report from an aggregated
' values recordset. funTotalizaOrgao reopens snpValores with the grouped rows of the current
' snpOrgao record, sums budgeted, special and realized values for that organ, and prints the organ
' code and name. funTotalizaPrograma sums the consecutive rows that share the current organ, unit,
' function and program keys, and the department too when enabled, then prints that program's code
' line. Both methods share the loc* accumulators and the snpValores cursor. Each saves a bookmark
' before scanning ahead and restores it afterwards, so the caller resumes at the first row of the
' group.
Imports System.Text.RegularExpressions

Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports Microsoft.Office.Interop
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary
Imports Microsoft.VisualBasic.ApplicationServices
Imports GARMETIX.Financeira.Dominio.Base
Imports GARMETIX.Financeira.Dominio.Core


Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Must run for a new organ before funTotalizaPrograma, since it replaces snpValores and sets
    ''' locOrgao, which the program scan compares against.
    ''' </summary>
    Private Sub funTotalizaOrgao()
        '+------------
        'Inicializa totalizadores
        '+------------
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        '+------------
        'Se não tiver lista vazia associada com a consulta de valores (query), vai
        'precisar abrir uma nova lista com função e programa
        '+------------
        If locSnapShotValoresAberto Then

            ' A recordset left open by the previous organ is closed before snpValores is replaced;
            ' the flag keeps a never-opened recordset from being closed.
            snpValores.Close()

        End If

        '+------------
        'Cria a lista necessária para a busca dos valores
        '+------------
        If snpOrgao.EOF = False Then

            ' Groups by every classification key so each row is one combination within the organ,
            ' and orders by the same keys so rows of one unit, department, function and program
            ' are contiguous, which the program scan depends on.
            glbSQL = "SELECT cdDespesaSecundaria, cdOrgao, cdUnidade, cdDepartamento,"
            glbSQL = glbSQL + " cdFuncao, cdPrograma,"
            glbSQL = glbSQL + " cdSubPrograma,"
            glbSQL = glbSQL + " cdDestino, cdProjetoAtividade,"
            glbSQL = glbSQL + " cdSubProjetoSubAtividade,"
            glbSQL = glbSQL + " Nivel1, Nivel2,"
            glbSQL = glbSQL + " Nivel3, Nivel4,"
            glbSQL = glbSQL + " Nivel5, Nivel6,"
            glbSQL = glbSQL + " Nivel7, Nivel8,"
            glbSQL = glbSQL + " SUM(VlrOrcado) AS ValorOrcado,"
            glbSQL = glbSQL + " SUM(VlrEspecial) AS ValorEspecial,"
            glbSQL = glbSQL + " SUM(VlrRealizado) AS ValorRealizado,"
            glbSQL = glbSQL + " SUM(VlrRealizadoSecund) AS ValorRealizadoSecund"
            glbSQL = glbSQL + " FROM QueryValoresAnexo11"
            ' The organ code is concatenated straight into the statement from the current snpOrgao
            ' row.
            glbSQL = glbSQL + " WHERE cdOrgao = " & snpOrgao("cdOrgao").Value
            glbSQL = glbSQL + " GROUP BY cdDespesaSecundaria, cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma,"
            glbSQL = glbSQL + " cdSubPrograma, cdDestino,"
            glbSQL = glbSQL + " cdProjetoAtividade, cdSubProjetoSubAtividade,"
            glbSQL = glbSQL + " Nivel1, Nivel2, Nivel3, Nivel4,"
            glbSQL = glbSQL + " Nivel5, Nivel6, Nivel7, Nivel8"
            glbSQL = glbSQL + " ORDER BY cdUnidade, cdDepartamento, cdFuncao, cdPrograma, cdSubPrograma, cdDestino,"
            glbSQL = glbSQL + " cdProjetoAtividade, cdSubProjetoSubAtividade,"
            glbSQL = glbSQL + " Nivel1, Nivel2, Nivel3, Nivel4,"
            glbSQL = glbSQL + " Nivel5, Nivel6, Nivel7, Nivel8, cdDespesaSecundaria"

            ' On failure the mouse pointer goes back to default and the method returns with no
            ' totals copied and no lines printed, leaving the flag unset.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpValores) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            locSnapShotValoresAberto = True
        End If

        '+------------
        'Verifica se existe programa associado
        '+------------
        If snpValores.EOF = False Then

            'Salvar registro
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)

            ' The bookmark copied above lets the scan run ahead and then return the cursor to the
            ' group's first row.
            locOrgao = snpValores("cdOrgao").Value

            ' Loops while the row's organ equals locOrgao; because the query already filters to
            ' one organ, the loop normally ends at EOF.
            While Not (locOrgao <> snpValores("cdOrgao").Value)

                locVlOrcado = locVlOrcado + IIf(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)

                locVlEspecial = locVlEspecial + IIf(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)

                ' Realized excludes the secondary realized amount, with each null counted as 0:
                ' ValorRealizado 80 and ValorRealizadoSecund 30 add 50, while 80 with null adds
                ' 80.
                locVlRealizado = locVlRealizado + (IIf(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - IIf(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value))

                snpValores.MoveNext()

                If snpValores.EOF Then
                    Exit While
                End If

            End While

            ' Restoring the bookmark puts snpValores back on the first row, so the EOF test below
            ' is false whenever the query returned rows.
            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)

        End If

        '+--------------------------
        'Passa os valores dos totalizadores desta para as outras variaveis
        '+------------------------'

        locTotalOrcadoOrgao = locVlOrcado
        locTotalEspecialOrgao = locVlEspecial
        locTotalRealizadoOrgao = locVlRealizado
        ' Authorized is budget plus special credit: 1000 budgeted and 200 special give 1200.
        locTotalAutorizado = locTotalOrcadoOrgao + locTotalEspecialOrgao

        ' With no value rows, the organ code and name come from snpOrgao instead of snpValores.
        If snpValores.EOF Then

            ' The code is formatted to two digits, so organ 5 prints as 05; it is printed before
            ' the name so a page jump is known first.
            supMontaLinha(locLinha, VB6Methods.Format6(snpOrgao("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
            supImprimeLinha(locLinha, "")

            ' If printing the code line jumped to a new page, the heading is printed before the
            ' name line.
            If glbSaltouPagina Then funImprimeCabecalho()

            locdsOrgaoUnidade = funBuscaOrgaoUnidade(snpOrgao("cdOrgao").Value, 0, 9999, False)

            ' An empty lookup result means the organ is not registered; otherwise the name is cut
            ' to its first 30 characters.
            If locdsOrgaoUnidade = "" Then

                supMontaLinha(locLinha, "Órgão não Cadastrado", 30, "E", 1)

            Else

                supMontaLinha(locLinha, Mid(locdsOrgaoUnidade, 1, 30), 30, "E", 1)

            End If

            supImprimeLinha(locLinha, "")

        Else

            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then funImprimeCabecalho()

            locdsOrgaoUnidade = funBuscaOrgaoUnidade(snpValores("cdOrgao").Value, 0, 9999, False)

            If locdsOrgaoUnidade = "" Then

                supMontaLinha(locLinha, "Órgão não Cadastrado", 30, "E", 1)

            Else

                supMontaLinha(locLinha, Mid(locdsOrgaoUnidade, 1, 30), 30, "E", 1)

            End If

            ' Clears locImprimiuLinhaDetalhe so no detail line counts as printed yet for the new
            ' organ.
            funImprimeLinha("")

            locImprimiuLinhaDetalhe = False

        End If

    End Sub

    ''' <summary>
    ''' Relies on locOrgao, locUnidade, locFuncao and, when departments are used, locDepartamento
    ''' already holding the keys of the current snpValores row; only locPrograma is read here. The
    ''' sums stay in locVlOrcado, locVlEspecial and locVlRealizado.
    ''' </summary>
    Private Sub funTotalizaPrograma()
        '+------------
        'Inicializa totalizadores
        '+------------
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        If snpValores.EOF = False Then
            'Salvar registro
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)

            locPrograma = snpValores("cdPrograma").Value

            ' Department joins the group key only when glbUsaDepartamento is on and the current
            ' row's department is positive; otherwise rows of different departments under the same
            ' program are summed together.
            If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then

                ' Stops at the first row where any key differs, which works only because the query
                ' orders by these keys.
                While Not ((locOrgao <> snpValores("cdOrgao").Value) Or (locUnidade <> snpValores("cdUnidade").Value) Or (locDepartamento <> snpValores("cdDepartamento").Value) Or (locFuncao <> snpValores("cdFuncao").Value) Or (locPrograma <> snpValores("cdPrograma").Value))

                    locVlOrcado = locVlOrcado + IIf(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)

                    locVlEspecial = locVlEspecial + IIf(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)

                    locVlRealizado = locVlRealizado + (IIf(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - IIf(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value))

                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit While

                End While

            Else

                While Not ((locOrgao <> snpValores("cdOrgao").Value) Or (locUnidade <> snpValores("cdUnidade").Value) Or (locFuncao <> snpValores("cdFuncao").Value) Or (locPrograma <> snpValores("cdPrograma").Value))

                    locVlOrcado = locVlOrcado + IIf(IsNull(snpValores("ValorOrcado").Value), 0, snpValores("ValorOrcado").Value)

                    locVlEspecial = locVlEspecial + IIf(IsNull(snpValores("ValorEspecial").Value), 0, snpValores("ValorEspecial").Value)

                    locVlRealizado = locVlRealizado + (IIf(IsNull(snpValores("ValorRealizado").Value), 0, snpValores("ValorRealizado").Value) - IIf(IsNull(snpValores("ValorRealizadoSecund").Value), 0, snpValores("ValorRealizadoSecund").Value))

                    snpValores.MoveNext()

                    If snpValores.EOF Then Exit While

                End While

            End If

            ' Returns the cursor to the program's first row so the caller can walk its detail
            ' rows.
            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)

        End If

        If snpValores.EOF = False Then

            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdOrgao").Value, "00", 0, 0), 2, "D", 1)
            ' Unit is padded to three digits unless glbTamMascaraUnidade is 2, and later positions
            ' shift right by (mask − 2) to make room.
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "D", 3)

            If glbUsaDepartamento And snpValores("cdDepartamento").Value > 0 Then

                ' A department mask of 2 or 3 gives that many digits, and any other value gives 4.
                ' With unit mask 3 and department mask 3, the department starts at 6, the dot at
                ' 9, the function at 10 and the program at 12.
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdDepartamento").Value, IIf(glbTamMascaraDepartamento = 2, "00", IIf(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", 5 + (glbTamMascaraUnidade - 2))
                supMontaLinha(locLinha, ".", 1, "D", 7 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 8 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))

                ' glbPortaria42 of 1 prints a two-digit program and 2 a three-digit one; any other
                ' value prints no program code.
                If glbPortaria42 = 1 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", 10 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))

                ElseIf glbPortaria42 = 2 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", 10 + (glbTamMascaraUnidade - 2) + (glbTamMascaraDepartamento - 2))

                End If

            Else

                ' Without a department the dot follows the unit directly: with unit mask 2, the
                ' dot sits at 5, the function at 6 and the program at 8.
                supMontaLinha(locLinha, ".", 1, "D", 5 + (glbTamMascaraUnidade - 2))
                supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 6 + (glbTamMascaraUnidade - 2))

                If glbPortaria42 = 1 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", 8 + (glbTamMascaraUnidade - 2))

                ElseIf glbPortaria42 = 2 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", 8 + (glbTamMascaraUnidade - 2))

                End If
            End If

            supImprimeLinha(locLinha, "")

            ' The heading is repeated when the code line caused a page jump, before the program
            ' name is printed.
            If glbSaltouPagina Then funImprimeCabecalho()

            Dim lProgramacao = funBuscaPrograma(snpValores("cdPrograma").Value, False, False)

            ' An empty lookup means the program is not registered; otherwise the name is cut to 30
            ' characters.
            If lProgramacao = "" Then

                supMontaLinha(locLinha, "Programa não Cadastrado", 30, "E", 1)

            Else

                supMontaLinha(locLinha, Mid(lProgramacao, 1, 30), 30, "E", 1)

            End If

            funImprimeLinha("")

            ' Resets the detail flag for the new program group.
            locImprimiuLinhaDetalhe = False

        End If

    End Sub

End Class
