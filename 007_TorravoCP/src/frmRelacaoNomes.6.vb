' Prints a listing of events with their accounts, reading each row of the shared snpRelatorio
' recordset from its current position to EOF. For each row it writes the event code and
' description, then one 132-column line with the debit account in the left half and the credit
' account in the right half. The class-level locEvento remembers the last event printed, so
' consecutive rows of one event share a single heading. When glbSaltouPagina is set, the column
' headers and the current event are printed again. Account descriptions come from
' funBuscaContaContabil or from a query on ContaContabil or GrupoContabil, chosen by each
' account's type flag.
Option Explicit On

Imports SULibrary.modSUPRINT
Imports VBLibrary.DAORecordset
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.Dados
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.Constants
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUIMP
Imports GARMETIX.Financeira.RF.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns early on cancellation or on any failed lookup query, so rows after that point are
    ''' not printed.
    ''' </summary>
    Private Sub ImprimeEventoLancto()

        Dim rsAux As DAORecordset
        Dim locPlano As Short
        Dim locCabecalho As String

        ' The plan number only matters for the PR layout rule of the type 2 accounts below.
        locPlano = glbParametroDTO.idPlanoPadrao

        ' Reset so that the first row always counts as a new event and gets its heading.
        locEvento = ""

        ' Column headers are printed once here and again whenever a page jump is signalled.
        locCabecalho = "   Código    Descrição do Evento"
        supImprimeLinha(locCabecalho)
        locCabecalho = "                 Conta a Débito --------------------------------           Conta a Crédito -------------------------------"
        supImprimeLinha(locCabecalho)
        While Not snpRelatorio.EOF
            ' Checked once per row; cancelling leaves the remaining rows unprinted.
            If glbRelatorioCancelado Then
                Exit Sub
            End If
            ' After a page jump the headers and the current event line are repeated. locEvento is
            ' set here so the change test below does not print the same event a second time.
            If glbSaltouPagina Then
                locCabecalho = "   Código    Descrição do Evento"
                supImprimeLinha(locCabecalho)
                locCabecalho = "                 Conta a Débito --------------------------------           Conta a Crédito -------------------------------"
                supImprimeLinha(locCabecalho)
                locLinha = Space(132)
                ' The event code joins the group (two digits), the class and the event number
                ' (three digits), then applies the mask. Group 3, class 1, event 25 gives "031025"
                ' and then "03.1.025", placed in 8 columns from column 4.
                supMontaLinha(locLinha, Format6(Format6(snpRelatorio!cdGrupoEvento.Value, "00") & snpRelatorio!idClasseEvento.Value & Format6(snpRelatorio!cdEvento.Value, "000"), "&&.&.&&&"), 8, "E", 4)
                ' A null or blank description skips both this print and the wrap. The code line is
                ' then printed only at the end of the row, together with the account columns.
                If Not IsNull(snpRelatorio!dsEvento.Value) AndAlso Len6(Trim(snpRelatorio!dsEvento.Value)) > 0 Then
                    supImprimeLinha(locLinha, "<CR>")
                    funWordWrapString(snpRelatorio!dsEvento.Value, 60, 13, -1)
                End If
                locEvento = Format6(Format6(snpRelatorio!cdGrupoEvento.Value, "00") & snpRelatorio!idClasseEvento.Value & Format6(snpRelatorio!cdEvento.Value, "000"), "&&.&.&&&")
            End If
            ' A new event is separated from the previous one by a blank line before its heading.
            If locEvento <> Format6(Format6(snpRelatorio!cdGrupoEvento.Value, "00") & snpRelatorio!idClasseEvento.Value & Format6(snpRelatorio!cdEvento.Value, "000"), "&&.&.&&&") Then
                locEvento = Format6(Format6(snpRelatorio!cdGrupoEvento.Value, "00") & snpRelatorio!idClasseEvento.Value & Format6(snpRelatorio!cdEvento.Value, "000"), "&&.&.&&&")
                locLinha = Space(132)
                supImprimeLinha(locLinha)
                locLinha = Space(132)
                supMontaLinha(locLinha, Format6(Format6(snpRelatorio!cdGrupoEvento.Value, "00") & snpRelatorio!idClasseEvento.Value & Format6(snpRelatorio!cdEvento.Value, "000"), "&&.&.&&&"), 8, "E", 4)
                If Not IsNull(snpRelatorio!dsEvento.Value) AndAlso Len6(Trim(snpRelatorio!dsEvento.Value)) > 0 Then
                    supImprimeLinha(locLinha, "<CR>")
                    funWordWrapString(snpRelatorio!dsEvento.Value, 60, 13, -1)
                End If
            End If
            ' A second page-jump check after the event heading. Unlike the first, it prints a
            ' blank line before rebuilding the event line and leaves locEvento unchanged.
            If glbSaltouPagina Then
                locCabecalho = "   Código    Descrição do Evento"
                supImprimeLinha(locCabecalho)
                locCabecalho = "                 Conta a Débito --------------------------------           Conta a Crédito -------------------------------"
                supImprimeLinha(locCabecalho)
                locLinha = Space(132)
                supImprimeLinha(locLinha)
                supMontaLinha(locLinha, Format6(Format6(snpRelatorio!cdGrupoEvento.Value, "00") & snpRelatorio!idClasseEvento.Value & Format6(snpRelatorio!cdEvento.Value, "000"), "&&.&.&&&"), 8, "E", 4)
                If Not IsNull(snpRelatorio!dsEvento.Value) AndAlso Len6(Trim(snpRelatorio!dsEvento.Value)) > 0 Then
                    supImprimeLinha(locLinha, "<CR>")
                    funWordWrapString(snpRelatorio!dsEvento.Value, 60, 13, -1)
                End If
            End If
            ' Types 1 and 4 to 8 share one layout: the code right-aligned in 5 columns at column
            ' 25, and the description from funBuscaContaContabil, cut to 40 characters, at column
            ' 32.
            If snpRelatorio!idContaDebito.Value = 1 Or snpRelatorio!idContaDebito.Value = 4 Or snpRelatorio!idContaDebito.Value = 5 Or snpRelatorio!idContaDebito.Value = 6 Or snpRelatorio!idContaDebito.Value = 7 Or snpRelatorio!idContaDebito.Value = 8 Then
                supMontaLinha(locLinha, snpRelatorio!cdContaDebito.Value, 5, "D", 25)
                supMontaLinha(locLinha, Left(funBuscaContaContabil(snpRelatorio!cdContaDebito.Value, 9999, False, #1/1/1900#, False), 40), 40, "E", 32)
            ElseIf snpRelatorio!idContaDebito.Value = 2 Then
                ' Every layout here ends the code at column 30: 17+13, 15+15 and 19+11. PR with
                ' plan 1 takes 13 columns from 2004; any other PR case falls through to the mask.
                If glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2004 And locPlano = 1 Then
                    supMontaLinha(locLinha, snpRelatorio!cdContaDebito.Value, 13, "E", 17)
                ElseIf (glbBaseRPPS And (glbUFPrefeitura <> "PR" And glbUFPrefeitura <> "PA") Or (glbUFPrefeitura = "RS")) And (Year(glbDtMovimento) >= 2005) Then
                    supMontaLinha(locLinha, snpRelatorio!cdContaDebito.Value, 15, "E", 15)
                ElseIf (glbUFPrefeitura = "SP" And Year(glbDtMovimento) >= 2006 And glbUsaAudesp) Then
                    supMontaLinha(locLinha, snpRelatorio!cdContaDebito.Value, 15, "E", 15)
                ElseIf (glbBaseRPPS And (glbUFPrefeitura = "PA") Or (glbUFPrefeitura = "PA")) And (Year(glbDtMovimento) >= 2005) Then
                    supMontaLinha(locLinha, snpRelatorio!cdContaDebito.Value, 11, "E", 19)
                Else
                    ' The mask inserts dots between digit groups, so 1234567890 prints as
                    ' 1.2.34.56.78.90.
                    supMontaLinha(locLinha, Format6(snpRelatorio!cdContaDebito.Value, "0\.0\.00\.00\.00\.00"), 15, "E", 15)
                End If
                glbSQL = " SELECT dsContaContabil "
                glbSQL = glbSQL & " FROM ContaContabil "
                glbSQL = glbSQL & " WHERE idContaContabil = 'S'"
                ' The code is compared as text with single quotes doubled, and only rows flagged
                ' 'S' in idContaContabil match. When nothing matches, no description is added.
                glbSQL = glbSQL & " AND cdNivelContabil = '" & Replace(snpRelatorio!cdContaDebito.Value & "", "'", "''") & "'"
                ' A failed query ends the whole report, and the row being built is not printed.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rsAux) Then
                    Exit Sub
                End If
                If Not rsAux.EOF Then
                    supMontaLinha(locLinha, rsAux!dsContaContabil.Value, 40, "E", 32)
                End If
                rsAux.Close()
            ElseIf snpRelatorio!idContaDebito.Value = 3 Then
                supMontaLinha(locLinha, Format6(snpRelatorio!cdContaDebito.Value, "0\.0\.00\.00\.00\.00"), 15, "E", 15)
                glbSQL = " SELECT dsGrupoContabil "
                glbSQL = glbSQL & " FROM GrupoContabil "
                glbSQL = glbSQL & " WHERE cdGrupoContabil = " & snpRelatorio!cdContaDebito.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rsAux) Then
                    Exit Sub
                End If
                If Not rsAux.EOF Then
                    supMontaLinha(locLinha, rsAux!DsGrupoContabil.Value, 40, "E", 32)
                End If
                rsAux.Close()
            End If
            ' The credit half follows the debit rules with every column shifted right by 59, for
            ' example 25 to 84 and 32 to 91.
            If snpRelatorio!idContaCredito.Value = 1 Or snpRelatorio!idContaCredito.Value = 4 Or snpRelatorio!idContaCredito.Value = 5 Or snpRelatorio!idContaCredito.Value = 6 Or snpRelatorio!idContaCredito.Value = 7 Or snpRelatorio!idContaCredito.Value = 8 Then
                supMontaLinha(locLinha, snpRelatorio!cdContaCredito.Value, 5, "D", 84)
                supMontaLinha(locLinha, Left(funBuscaContaContabil(snpRelatorio!cdContaCredito.Value, 9999, False, #1/1/1900#, False), 40), 40, "E", 91)
            ElseIf snpRelatorio!idContaCredito.Value = 2 Then
                ' Every credit code layout ends at column 89: 76+13, 74+15 and 78+11.
                If glbUFPrefeitura = "PR" And Year(glbDtMovimento) >= 2004 And locPlano = 1 Then
                    supMontaLinha(locLinha, snpRelatorio!cdContaCredito.Value, 13, "E", 76)
                ElseIf (glbBaseRPPS And (glbUFPrefeitura <> "PR" And glbUFPrefeitura <> "PA") Or (glbUFPrefeitura = "RS")) And (Year(glbDtMovimento) >= 2005) Then
                    supMontaLinha(locLinha, snpRelatorio!cdContaCredito.Value, 15, "E", 74)
                ElseIf (glbUFPrefeitura = "SP" And Year(glbDtMovimento) >= 2006 And glbUsaAudesp) Then
                    supMontaLinha(locLinha, snpRelatorio!cdContaCredito.Value, 15, "E", 74)
                ElseIf (glbBaseRPPS And (glbUFPrefeitura = "PA") Or (glbUFPrefeitura = "PA")) And (Year(glbDtMovimento) >= 2005) Then
                    supMontaLinha(locLinha, snpRelatorio!cdContaCredito.Value, 11, "E", 78)
                Else
                    supMontaLinha(locLinha, Format6(snpRelatorio!cdContaCredito.Value, "0\.0\.00\.00\.00\.00"), 15, "E", 74)
                End If
                glbSQL = " SELECT dsContaContabil "
                glbSQL = glbSQL & " FROM ContaContabil "
                glbSQL = glbSQL & " WHERE idContaContabil = 'S' "
                glbSQL = glbSQL & " AND cdNivelContabil = '" & Replace(snpRelatorio!cdContaCredito.Value & "", "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rsAux) Then
                    Exit Sub
                End If
                If Not rsAux.EOF Then
                    supMontaLinha(locLinha, rsAux!dsContaContabil.Value, 40, "E", 91)
                End If
                rsAux.Close()
            ElseIf snpRelatorio!idContaCredito.Value = 3 Then
                supMontaLinha(locLinha, Format6(snpRelatorio!cdContaCredito.Value, "0\.0\.00\.00\.00\.00"), 15, "E", 74)
                glbSQL = " SELECT dsGrupoContabil "
                glbSQL = glbSQL & " FROM GrupoContabil "
                glbSQL = glbSQL & " WHERE cdGrupoContabil = " & snpRelatorio!cdContaCredito.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, rsAux) Then
                    Exit Sub
                End If
                If Not rsAux.EOF Then
                    supMontaLinha(locLinha, rsAux!DsGrupoContabil.Value, 40, "E", 91)
                End If
                rsAux.Close()
            End If
            ' Prints the combined row and then advances; the loop stops at EOF.
            supImprimeLinha(locLinha)
            snpRelatorio.MoveNext()
        End While

    End Sub

End Class
