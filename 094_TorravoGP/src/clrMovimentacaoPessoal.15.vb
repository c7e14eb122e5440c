' Lists one contract's cession history within the period LocDataInicio to LocDataFim, building a
' query against HistoricoCedencia in glbSQL from the form's check boxes and lists. Each matching
' row becomes a new element of locMovimentos and is passed to gravaMovimentosTabTemp. The shared
' recordset snpWk holds the history rows, while snpRelato must already be positioned on the
' employee being reported, because the matricula columns come from it. Rows are tagged "6" for
' entity cessions and "7" for local cessions.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL

Imports VBLibrary
Imports VBLibrary.FuncoesHora
Imports VBLibrary.ModuleGeral
Imports VBLibrary.VB6


Imports SULibrary.modSULIB

Imports GP.Comum.modComum


Imports SUControls

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Status check boxes: Recebido maps to inCedido = 1 and Cedido to inCedido = 0 in both queries
    ''' below.
    ''' </summary>
    Public WithEvents chkRecebido As ISUCheckBox
    Public WithEvents chkCedido As ISUCheckBox
    ''' <summary>
    ''' Together with chkOnusEmpresa, picks the inPagamento values: Entidade is 1 and Empresa is 0.
    ''' </summary>
    Public WithEvents chkOnusEntidade As ISUCheckBox

#Region "Movimentação"
    ''' <summary>
    ''' Returns 0 when the recordset cannot be opened or no row matches, and True (stored in the
    ''' Short as -1) once at least one row has been written.
    ''' </summary>
    Private Function SelecionaCedenciaEntidade(ByVal PMatricula, ByVal PContrato) As Short

        SelecionaCedenciaEntidade = 0

        glbSQL = "SELECT * from HistoricoCedencia"

        ' Matricula and contract are concatenated without quotes, so they must arrive as numeric
        ' values.
        glbSQL = glbSQL & " WHERE cdMatricula =" & PMatricula
        glbSQL = glbSQL & " AND sqContrato =" & PContrato

        'Data entre lçanamento
        glbSQL = glbSQL + " AND ((DtInicio Between #" + Format(LocDataInicio, "mm/dd/yyyy")
        glbSQL = glbSQL + "# And #" + Format(LocDataFim, "mm/dd/yyyy") + "#)"
        glbSQL = glbSQL + " OR (DtFim Between #" + Format(LocDataInicio, "mm/dd/yyyy")
        glbSQL = glbSQL + "# And #" + Format(LocDataFim, "mm/dd/yyyy") + "#))"

        'Filtra por Status
        glbSQL = glbSQL + " AND "

        ' With both boxes checked, both values are accepted; with only Recebido, 1; otherwise 0,
        ' which includes the case where neither box is checked.
        If chkRecebido.Value = vbChecked And chkCedido.Value = vbChecked Then
            glbSQL = glbSQL + " (inCedido = 0 or inCedido =1)"
        ElseIf chkRecebido.Value = vbChecked Then
            glbSQL = glbSQL + " inCedido = 1"
        Else
            glbSQL = glbSQL + " inCedido = 0"
        End If

        'Filtra por Onus
        glbSQL = glbSQL + " AND "

        ' Same pattern for the onus: both checked accepts 0 and 1, only Empresa gives 0, and
        ' anything else, including neither checked, gives 1.
        If chkOnusEmpresa.Value = vbChecked And chkOnusEntidade.Value = vbChecked Then
            glbSQL = glbSQL + " (inPagamento = 0 or inPagamento =1)"
        ElseIf chkOnusEmpresa.Value = vbChecked Then
            glbSQL = glbSQL + " inPagamento = 0 "
        Else
            glbSQL = glbSQL + " inPagamento = 1 "
        End If

        'Filtra por Cedido
        glbSQL = glbSQL + " AND "

        ' In the desktop branch, two parentheses are opened here. They close as ")))" when motives
        ' are selected, the third matching the " and (" around IncluiSQLMotivo, or as "))" when no
        ' motive is selected.
        If chkCedenciaEntidade.Value = vbChecked Then
            If lstEntidades.ListCount > 0 Then
                glbSQL = glbSQL + " ((HistoricoCedencia.cdEntidade > 0 "
                Call IncluiSQLEntidade()

                If SULibrary.modSULIB.supAmbienteDesktop() Then
                    If CObj(lstMotivoCedencia).SelCount > 0 Then
                        glbSQL = glbSQL + " and ("
                        Call IncluiSQLMotivo()
                        glbSQL = glbSQL + ")))"
                    Else
                        glbSQL = glbSQL + "))"
                    End If
                End If

            Else
                ' With an empty entity list, the filter falls back to rows that have an origin
                ' local.
                glbSQL = glbSQL + " HistoricoCedencia.cdLocalOrigem > 0"
            End If

        ElseIf chkCedenciaEntidade.Value = vbChecked Then
            If lstEntidades.ListCount > 0 Then
                glbSQL = glbSQL + " (HistoricoCedencia.cdEntidade > 0 "
                Call IncluiSQLEntidade()
                glbSQL = glbSQL + " and ("
                Call IncluiSQLMotivo()
                glbSQL = glbSQL + ")) "
            End If
        Else
            ' When the entity box is unchecked, only rows with an origin local are kept.
            glbSQL = glbSQL + " HistoricoCedencia.cdLocalOrigem > 0"
        End If

        ' If the recordset cannot be created, the function leaves with its initial result of 0.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, snpWk) Then Exit Function

        Do While Not snpWk.EOF

            ' Grows the array by one, so UBound now addresses the new element that every following
            ' assignment fills.
            ReDim Preserve locMovimentos(UBound(locMovimentos) + 1)

            'ID da tabela
            locMovimentos(UBound(locMovimentos)).campo1 = "6"

            'Matricula
            locMovimentos(UBound(locMovimentos)).campo2 = Format(snpRelato("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato("sqContrato").Value

            'Inicio/FIm
            locMovimentos(UBound(locMovimentos)).campo3 = snpWk("dtInicio").Value
            locMovimentos(UBound(locMovimentos)).campo4 = snpWk("dtFim").Value
            ' The duration from funAnosMesesDias goes into glbItemSelect, and the three
            ' supRetiraRetorno calls right after fill campo5 to campo7 in call order.
            glbItemSelect = funAnosMesesDias(snpWk("dtInicio").Value, snpWk("dtFim").Value)
            locMovimentos(UBound(locMovimentos)).campo5 = supRetiraRetorno()
            locMovimentos(UBound(locMovimentos)).campo6 = supRetiraRetorno()
            locMovimentos(UBound(locMovimentos)).campo7 = supRetiraRetorno()

            'Ação
            locMovimentos(UBound(locMovimentos)).campo8 = "Cedência Entidade"

            'Descrição
            locMovimentos(UBound(locMovimentos)).campo9 = Format(snpWk("cdEntidade").Value, "000") & "-" & _
            BuscaDescricao("EntidadeExterna", snpWk("cdEntidade").Value, "CdEntidade", "NaEntidade", "")

            'Retorno ou Afastamento
            locMovimentos(UBound(locMovimentos)).campo10 = If(snpWk("incedido").Value = 0, Format(snpWk("cdAfastamento").Value, "000") + _
            "-" + BuscaDescricao("MotivoAfastamento", snpWk("cdAfastamento").Value, "CdAfastamento", "DsAfastamento", ""), "")
            'Cedido ou Recebido	
            locMovimentos(UBound(locMovimentos)).campo11 = If(snpWk("incedido").Value = 1, "Recebido", "Cedido")
            ' Uses the same inPagamento coding as the onus filter: 1 is Entidade and any other
            ' value is Empresa.
            locMovimentos(UBound(locMovimentos)).campo12 = If(snpWk("inPagamento").Value = 1, "Entidade", "Empresa")

            ' The raw matricula and contract come from snpRelato rather than from the history row,
            ' so they match the formatted campo2.
            locMovimentos(UBound(locMovimentos)).campo13 = snpRelato("cdMatricula").Value
            locMovimentos(UBound(locMovimentos)).campo14 = snpRelato("sqContrato").Value

            ' All 21 fields are passed; campo15 to campo21 are never set here and keep whatever
            ' the new element holds.
            Call gravaMovimentosTabTemp(locMovimentos(UBound(locMovimentos)).campo1, locMovimentos(UBound(locMovimentos)).campo2, locMovimentos(UBound(locMovimentos)).campo3, locMovimentos(UBound(locMovimentos)).campo4, locMovimentos(UBound(locMovimentos)).campo5, locMovimentos(UBound(locMovimentos)).campo6, _
            locMovimentos(UBound(locMovimentos)).campo7, locMovimentos(UBound(locMovimentos)).campo8, locMovimentos(UBound(locMovimentos)).campo9, locMovimentos(UBound(locMovimentos)).campo10, _
            locMovimentos(UBound(locMovimentos)).campo11, locMovimentos(UBound(locMovimentos)).campo12, locMovimentos(UBound(locMovimentos)).campo13, locMovimentos(UBound(locMovimentos)).campo14, _
            locMovimentos(UBound(locMovimentos)).campo15, locMovimentos(UBound(locMovimentos)).campo16, locMovimentos(UBound(locMovimentos)).campo17, locMovimentos(UBound(locMovimentos)).campo18, _
            locMovimentos(UBound(locMovimentos)).campo19, locMovimentos(UBound(locMovimentos)).campo20, locMovimentos(UBound(locMovimentos)).campo21)

            ' Set on every row, so any nonzero result means at least one movement was written.
            SelecionaCedenciaEntidade = True

            snpWk.MoveNext()

        Loop

        ' Reached only after the loop has consumed every row.
        snpWk.Close()

    End Function

    ''' <summary>
    ''' Local-cession counterpart: it applies the same period and status filters, but has no onus or
    ''' entity filtering, and it tags rows "7".
    ''' </summary>
    Private Function SelecionaCedenciaLocal(ByVal PMatricula, ByVal PContrato) As Short


        ' Stays 0 when the query fails or returns no rows.
        SelecionaCedenciaLocal = 0

        glbSQL = "SELECT * from HistoricoCedencia"

        glbSQL = glbSQL & " WHERE cdMatricula =" & PMatricula
        glbSQL = glbSQL & " AND sqContrato =" & PContrato

        'Data entre lçanamento
        glbSQL = glbSQL + " AND ((DtInicio Between #" + Format(LocDataInicio, "mm/dd/yyyy")
        glbSQL = glbSQL + "# And #" + Format(LocDataFim, "mm/dd/yyyy") + "#)"
        glbSQL = glbSQL + " OR (DtFim Between #" + Format(LocDataInicio, "mm/dd/yyyy")
        glbSQL = glbSQL + "# And #" + Format(LocDataFim, "mm/dd/yyyy") + "#))"

        'Somente cedencia local
        glbSQL = glbSQL + " AND cdLocalCedencia > 0 AND "

        ' Same status mapping as the entity query, and the same fallback to inCedido = 0 when
        ' neither box is checked.
        If chkRecebido.Value = vbChecked And chkCedido.Value = vbChecked Then
            glbSQL = glbSQL + " (inCedido = 0 or inCedido =1)"
        ElseIf chkRecebido.Value = vbChecked Then
            glbSQL = glbSQL + " inCedido = 1"
        Else
            glbSQL = glbSQL + " inCedido = 0"
        End If

        ' On failure the function exits and returns 0 without touching locMovimentos.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpForwardOnly, glbPlataforma, snpWk) Then Exit Function

        Do While Not snpWk.EOF

            ' Appends one element per history row.
            ReDim Preserve locMovimentos(UBound(locMovimentos) + 1)

            'ID da tabela
            locMovimentos(UBound(locMovimentos)).campo1 = "7"

            'Matricula
            locMovimentos(UBound(locMovimentos)).campo2 = Format(snpRelato("cdMatricula").Value, "@@@@@@-@") & "/" & snpRelato("sqContrato").Value

            'Inicio/FIm
            locMovimentos(UBound(locMovimentos)).campo3 = snpWk("dtInicio").Value
            ' Start and end dates are copied as stored, and the duration is derived from the same
            ' pair.
            locMovimentos(UBound(locMovimentos)).campo4 = snpWk("dtFim").Value
            ' glbItemSelect is overwritten for every row, so the three supRetiraRetorno calls must
            ' follow it immediately.
            glbItemSelect = funAnosMesesDias(snpWk("dtInicio").Value, snpWk("dtFim").Value)
            locMovimentos(UBound(locMovimentos)).campo5 = supRetiraRetorno()
            locMovimentos(UBound(locMovimentos)).campo6 = supRetiraRetorno()
            locMovimentos(UBound(locMovimentos)).campo7 = supRetiraRetorno()

            'Ação
            locMovimentos(UBound(locMovimentos)).campo8 = "Cedência Local"

            'Descrição
            locMovimentos(UBound(locMovimentos)).campo9 = "De=> " & Format(snpWk("cdLocalOrigem").Value, "000") & "-" & ProcuraLocal(snpWk("cdLocalOrigem").Value)

            ' campo10 holds the destination local, while campo9 holds the origin local.
            locMovimentos(UBound(locMovimentos)).campo10 = "Para=> " & Format(snpWk("cdlocalcedencia").Value, "000") & "-" & ProcuraLocal(snpWk("cdlocalcedencia").Value)

            ' campo11 to campo21 are not filled in this function and are passed unchanged.
            Call gravaMovimentosTabTemp(locMovimentos(UBound(locMovimentos)).campo1, locMovimentos(UBound(locMovimentos)).campo2, locMovimentos(UBound(locMovimentos)).campo3, locMovimentos(UBound(locMovimentos)).campo4, locMovimentos(UBound(locMovimentos)).campo5, locMovimentos(UBound(locMovimentos)).campo6, _
            locMovimentos(UBound(locMovimentos)).campo7, locMovimentos(UBound(locMovimentos)).campo8, locMovimentos(UBound(locMovimentos)).campo9, locMovimentos(UBound(locMovimentos)).campo10, _
            locMovimentos(UBound(locMovimentos)).campo11, locMovimentos(UBound(locMovimentos)).campo12, locMovimentos(UBound(locMovimentos)).campo13, locMovimentos(UBound(locMovimentos)).campo14, _
            locMovimentos(UBound(locMovimentos)).campo15, locMovimentos(UBound(locMovimentos)).campo16, locMovimentos(UBound(locMovimentos)).campo17, locMovimentos(UBound(locMovimentos)).campo18, _
            locMovimentos(UBound(locMovimentos)).campo19, locMovimentos(UBound(locMovimentos)).campo20, locMovimentos(UBound(locMovimentos)).campo21)

            ' A nonzero result tells the caller that at least one local cession was written.
            SelecionaCedenciaLocal = True

            snpWk.MoveNext()

        Loop

        ' Closes snpWk so the recordset can be reused by the next query.
        snpWk.Close()

    End Function

#End Region

End Class
