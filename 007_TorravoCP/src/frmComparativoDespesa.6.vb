' Computes subtotals for one budget-category group of the expense comparison and starts that
' group's line. Each routine looks ahead in snpValores from the current record. While the record
' keys still match the category in locCategoriaPrincipal and the organizational keys in the loc
' fields, it sums the budgeted, special and net realized amounts. It then returns the cursor to
' where it began, leaving those records to be read again. Any pending detail line is output before
' the category code and description begin the new line. funTotalizaNivel3 matches three category
' levels, and funTotalizaNivel4 adds a fourth.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUPRINT
Imports VBLibrary.DAO
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6InputBox
Imports SULibrary.VB6.Support
Imports SULibrary.VB6.PrintFile
Imports SULibrary.VB6.Winapi
Imports SULibrary.VB6.Winapi.Types
Imports SULibrary.VB6.Support.FileExtension
Imports SULibrary.VB6.Clipboard
Imports SULibrary.VB6.InputBox
Imports VBLibrary.Support
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.VB6Methods
Imports VBLibrary

Partial Public Class frmComparativoDespesa
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Totals the group at category level three. Nivel1 comes from the first character of
    ''' locCategoriaPrincipal, Nivel2 from the second, and Nivel3 from the third and fourth, so
    ''' "319011" gives 3, 1 and 90. Results are left in locVlOrcado, locVlEspecial and
    ''' locVlRealizado.
    ''' </summary>
    Private Sub funTotalizaNivel3()
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        If Not snpValores.EOF Then
            ' The start position is kept so the look-ahead can be undone at funTotalizaNivel3_Fim,
            ' which every path inside this block reaches.
            locChavePrev = CloneArray6(Of Byte)(snpValores.Bookmark, False)

            ' Department joins the match key only when glbUsaDepartamento is set and the current
            ' record has a positive cdDepartamento. Otherwise control jumps to the label loop,
            ' whose test omits cdDepartamento, so all departments under the same other keys are
            ' summed together.
            If Not (glbUsaDepartamento And snpValores.Item("cdDepartamento").Value > 0) Then
                GoTo funTotalizaNivel3_LerRegistro
            End If

            ' Continues while every category level, organ, unit, department, function, program and
            ' subprogram matches the current group. The project key is checked as the
            ' concatenation cdDestino & cdProjetoAtividade & cdSubprojetoSubatividade against
            ' locProjetoAtividade.
            Do While Not (snpValores.Item("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpValores.Item("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or snpValores.Item("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or snpValores.Item("cdOrgao").Value <> locOrgao Or snpValores.Item("cdUnidade").Value <> locUnidade Or snpValores.Item("cdDepartamento").Value <> locDepartamento Or snpValores.Item("cdFuncao").Value <> locFuncao Or snpValores.Item("cdPrograma").Value <> locPrograma Or snpValores.Item("cdSubprograma").Value <> locSubprograma Or snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value & snpValores.Item("cdSubprojetoSubatividade").Value <> locProjetoAtividade)
                locVlOrcado = locVlOrcado + If(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value)
                locVlEspecial = locVlEspecial + If(IsNull(snpValores.Item("ValorEspecial").Value), 0, snpValores.Item("ValorEspecial").Value)
                ' Realized is net of the secondary realized amount, with nulls counted as zero.
                ' ValorRealizado 500 and ValorRealizadoSecund 120 add 380, while a null
                ' ValorRealizado with 120 subtracts 120.
                locVlRealizado = locVlRealizado + (If(IsNull(snpValores.Item("ValorRealizado").Value), 0, snpValores.Item("ValorRealizado").Value) - If(IsNull(snpValores.Item("ValorRealizadoSecund").Value), 0, snpValores.Item("ValorRealizadoSecund").Value))
                snpValores.MoveNext()
                ' Leaving at EOF keeps the loop condition from reading fields past the last
                ' record.
                If snpValores.EOF Then Exit Do
            Loop
            GoTo funTotalizaNivel3_Fim

' Novo and funTotalizaNivel3_LerRegistro form a second loop for the no-department case.
' LerRegistro tests the current record, and Novo adds it and advances, then falls back into the
' test until a key differs or EOF is reached.
Novo:
            locVlOrcado = locVlOrcado + If(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value)
            locVlEspecial = locVlEspecial + If(IsNull(snpValores.Item("ValorEspecial").Value), 0, snpValores.Item("ValorEspecial").Value)
            locVlRealizado = locVlRealizado + (If(IsNull(snpValores.Item("ValorRealizado").Value), 0, snpValores.Item("ValorRealizado").Value) - If(IsNull(snpValores.Item("ValorRealizadoSecund").Value), 0, snpValores.Item("ValorRealizadoSecund").Value))
            snpValores.MoveNext()
            If snpValores.EOF Then GoTo funTotalizaNivel3_Fim

funTotalizaNivel3_LerRegistro:
            If Not (snpValores.Item("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpValores.Item("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or snpValores.Item("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or snpValores.Item("cdOrgao").Value <> locOrgao Or snpValores.Item("cdUnidade").Value <> locUnidade Or snpValores.Item("cdFuncao").Value <> locFuncao Or snpValores.Item("cdPrograma").Value <> locPrograma Or snpValores.Item("cdSubprograma").Value <> locSubprograma Or snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value & snpValores.Item("cdSubprojetoSubatividade").Value <> locProjetoAtividade) Then
                GoTo Novo
            End If

funTotalizaNivel3_Fim:
            ' Restoring the bookmark puts snpValores back on the group's first record, so
            ' totalling consumes no rows.
            snpValores.Bookmark = CloneArray6(Of Byte)(locChavePrev, False)
        End If

        ' A detail line built earlier is handed to supImprimeLinha before the category line is
        ' started, and the header routine runs again if glbSaltouPagina is then nonzero. Clearing
        ' the flag keeps that line from being output twice.
        If locImprimiuLinhaDetalhe Then
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina <> 0 Then
                funImprimeCabecalho()
            End If
            locImprimiuLinhaDetalhe = 0
        End If

        ' The code is formatted with a mask of six characters followed by three dot-separated
        ' pairs. The description is read from whatever record snpCategoria is on, so the caller
        ' must position it on this category first.
        supMontaLinha(locLinha, Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)
        locdsNaturezaDespesa = snpCategoria.Item("dsCategoria").Value

    End Sub
    ''' <summary>
    ''' Works like funTotalizaNivel3 with Nivel4 added to the key, taken from characters five and
    ''' six of locCategoriaPrincipal. For "319011" the key becomes 3, 1, 90 and 11, which narrows
    ''' the group.
    ''' </summary>
    Private Sub funTotalizaNivel4()
        locVlOrcado = 0
        locVlEspecial = 0
        locVlRealizado = 0

        If Not snpValores.EOF Then
            locChavePrev = CloneArray6(Of Byte)(snpValores.Bookmark, False)
            If Not (glbUsaDepartamento And snpValores.Item("cdDepartamento").Value > 0) Then
                GoTo funTotalizaNivel4_LerRegistro
            End If

            ' Nivel4 is compared here and again in the test at funTotalizaNivel4_LerRegistro. If a
            ' key field changes, both tests must stay in step with each other and with
            ' funTotalizaNivel3.
            Do While Not (snpValores.Item("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpValores.Item("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or snpValores.Item("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or snpValores.Item("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or snpValores.Item("cdOrgao").Value <> locOrgao Or snpValores.Item("cdUnidade").Value <> locUnidade Or snpValores.Item("cdDepartamento").Value <> locDepartamento Or snpValores.Item("cdFuncao").Value <> locFuncao Or snpValores.Item("cdPrograma").Value <> locPrograma Or snpValores.Item("cdSubprograma").Value <> locSubprograma Or snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value & snpValores.Item("cdSubprojetoSubatividade").Value <> locProjetoAtividade)
                locVlOrcado = locVlOrcado + If(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value)
                locVlEspecial = locVlEspecial + If(IsNull(snpValores.Item("ValorEspecial").Value), 0, snpValores.Item("ValorEspecial").Value)
                locVlRealizado = locVlRealizado + (If(IsNull(snpValores.Item("ValorRealizado").Value), 0, snpValores.Item("ValorRealizado").Value) - If(IsNull(snpValores.Item("ValorRealizadoSecund").Value), 0, snpValores.Item("ValorRealizadoSecund").Value))
                snpValores.MoveNext()
                If snpValores.EOF Then Exit Do
            Loop
            GoTo funTotalizaNivel4_Fim

Novo:
            locVlOrcado = locVlOrcado + If(IsNull(snpValores.Item("ValorOrcado").Value), 0, snpValores.Item("ValorOrcado").Value)
            locVlEspecial = locVlEspecial + If(IsNull(snpValores.Item("ValorEspecial").Value), 0, snpValores.Item("ValorEspecial").Value)
            locVlRealizado = locVlRealizado + (If(IsNull(snpValores.Item("ValorRealizado").Value), 0, snpValores.Item("ValorRealizado").Value) - If(IsNull(snpValores.Item("ValorRealizadoSecund").Value), 0, snpValores.Item("ValorRealizadoSecund").Value))
            snpValores.MoveNext()
            If snpValores.EOF Then GoTo funTotalizaNivel4_Fim

funTotalizaNivel4_LerRegistro:
            If Not (snpValores.Item("Nivel1").Value <> Val(Mid(locCategoriaPrincipal, 1, 1)) Or snpValores.Item("Nivel2").Value <> Val(Mid(locCategoriaPrincipal, 2, 1)) Or snpValores.Item("Nivel3").Value <> Val(Mid(locCategoriaPrincipal, 3, 2)) Or snpValores.Item("Nivel4").Value <> Val(Mid(locCategoriaPrincipal, 5, 2)) Or snpValores.Item("cdOrgao").Value <> locOrgao Or snpValores.Item("cdUnidade").Value <> locUnidade Or snpValores.Item("cdFuncao").Value <> locFuncao Or snpValores.Item("cdPrograma").Value <> locPrograma Or snpValores.Item("cdSubprograma").Value <> locSubprograma Or snpValores.Item("cdDestino").Value & snpValores.Item("cdProjetoAtividade").Value & snpValores.Item("cdSubprojetoSubatividade").Value <> locProjetoAtividade) Then
                GoTo Novo
            End If

funTotalizaNivel4_Fim:
            ' Returns snpValores to the group's first record, as at level three.
            snpValores.Bookmark = CloneArray6(Of Byte)(locChavePrev, False)
        End If

        If locImprimiuLinhaDetalhe Then
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina <> 0 Then
                funImprimeCabecalho()
            End If
            locImprimiuLinhaDetalhe = 0
        End If

        ' The category line starts the same way as at level three, with the same mask and
        ' description source.
        supMontaLinha(locLinha, Format6(locCategoriaPrincipal, "&&&&&&.&&.&&.&&", 0, 0), 15, "E", 1)
        locdsNaturezaDespesa = snpCategoria.Item("dsCategoria").Value
    End Sub
End Class
