' Sets up the admitted/dismissed employee report: it counts employees at the start and end of the
' movement period, adjusts a running value by category and rectification flags, loads the CAGED
' code buckets with zeroed counters, and routes screen events. The methods share state through
' class-level fields rather than parameters. Each query is built in glbSQL, which every method
' overwrites before use. LocDtMovimento and locTipoEmpresa drive the head counts. locValor and
' locvlSalario carry the running total between calls. LocTotAdmitidos and LocTotDemitidos hold one
' entry per code, with its counter in campo2.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRelatorioAdmitidosDemitidos
    Inherits SULibrary.SUControlador

    'Logica para gerar o Caged - Tela de Parametro
    ' definição de variaveis 
    Public WithEvents chkEncerramentoAtividade As SUControls.ISUCheckBox
    ''' <summary>
    ''' These are declared WithEvents so the controller receives the checkbox events; each one has a
    ''' Leave handler below that passes it to supValidaCampo.
    ''' </summary>
    Public WithEvents chkMudancaAtividade As SUControls.ISUCheckBox
    Public WithEvents chkMudancaEndereco As SUControls.ISUCheckBox
    Public WithEvents chkPrimeiraDeclaracao As SUControls.ISUCheckBox
    ''' <summary>
    ''' Returns two zero-padded five-digit counts joined by "@": the head count at LocDtMovimento
    ''' (including transfers in on that date), then the head count at the end of the period. If any
    ''' recordset fails to open, it exits before a value is assigned, so the caller gets Nothing.
    ''' </summary>
    Private Function BuscaTotalFuncionarios(ByVal PFilial) As String

        'listagem para recuperar o total de funcionarios
        glbSQL = "SELECT *" & _
                 " FROM Funcionario, VinculoEmpregaticio "
        ' When locTipoEmpresa is 1, every branch is counted. Otherwise only rows whose cdFilial
        ' matches PFilial are counted.
        If locTipoEmpresa = 1 Then
            glbSQL = glbSQL & " WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
        Else
            glbSQL = glbSQL & "WHERE cdFilial =" & PFilial
            glbSQL = glbSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
        End If

        ' Only contract regime 'C' counts, and worker categories 11 and 0 are left out.
        glbSQL = glbSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 "
        glbSQL = glbSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 0 "
        glbSQL = glbSQL & " and  VinculoEmpregaticio.tpRegimeContrato = 'C'"

        ' An employee is active at the start if never rescinded or rescinded on/after
        ' LocDtMovimento, and admitted strictly before it.
        glbSQL = glbSQL & " and (dtRescisao IS NULL"
        glbSQL = glbSQL & " or dtRescisao >= #" & VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " AND DtAdmissao < #" & VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
        ' This leaves out employees with an outgoing 'F'/'O' transfer dated exactly
        ' LocDtMovimento, so a transfer out on that day is not counted at this branch.
        glbSQL = glbSQL & " AND NOT EXISTS ( SELECT HistoricoLotacao.CdMatricula  " &
                " FROM HistoricoLotacao WHERE Funcionario.cdMatricula = HistoricoLotacao.cdMatricula  " &
                " AND Funcionario.SqContrato = HistoricoLotacao.SqContrato "
        glbSQL = glbSQL & " AND HistoricoLotacao.DtTransferencia = #" & VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = 'F' "
        glbSQL = glbSQL & " AND HistoricoLotacao.inTransferencia = 'O') "

        Dim sCodigo = vbNullString
        Dim rs As VBLibrary.DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then
            Exit Function
        End If
        Dim lNumRegistros As Short
        Dim iNumFunc As Short
        ' On an empty result iNumFunc keeps its default of 0. RecordCount is narrowed to Short, so
        ' counts must stay within Short's range.
        If Not rs.EOF Then
            iNumFunc = CShort(rs.RecordCount)
        End If
        rs.Close()

        ' The second query adds employees who arrived by transfer on LocDtMovimento, identified by
        ' dismissal code 31 and admission code 4 on the transfer record.
        glbSQL = "SELECT HistoricoLotacao.CdMatricula" &
            " FROM Funcionario, VinculoEmpregaticio, HistoricoLotacao " &
            " WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio " &
            " AND VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 " &
            " AND Funcionario.cdMatricula = HistoricoLotacao.cdMatricula  " &
            " AND Funcionario.SqContrato = HistoricoLotacao.SqContrato "
        glbSQL = glbSQL & " AND HistoricoLotacao.DtTransferencia = #" & VB6Methods.Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
        ' This query filters on the destination branch (cdFilialTransf), not on cdFilial, so it
        ' counts arrivals.
        If locTipoEmpresa <> 1 Then
            glbSQL = glbSQL & " AND HistoricoLotacao.cdFilialTransf = " & PFilial
        End If
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = 'F' "
        glbSQL = glbSQL & " AND HistoricoLotacao.CdTipoDesligamento = 31 "
        glbSQL = glbSQL & " AND HistoricoLotacao.CdTipoAdmissao = 4 "
        glbSQL = glbSQL & " AND HistoricoLotacao.inTransferencia = 'O' "

        ' On failure here the mouse pointer is also reset to the default before exiting.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If
        If Not rs.EOF Then
            iNumFunc = CShort(iNumFunc + rs.RecordCount)
        End If
        rs.Close()

        'listagem para recuperar o total de funcionarios
        glbSQL = "SELECT *" &
            " FROM Funcionario, VinculoEmpregaticio "
        If locTipoEmpresa = 1 Then
            glbSQL = glbSQL & " WHERE Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
        Else
            glbSQL = glbSQL & "WHERE cdFilial =" & PFilial
            glbSQL = glbSQL & " and Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
        End If

        glbSQL = glbSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 11 "
        glbSQL = glbSQL & " and VinculoEmpregaticio.CdCategoriaTrabalhador <> 0 "
        glbSQL = glbSQL & " and  VinculoEmpregaticio.tpRegimeContrato = 'C'"
        glbSQL = glbSQL & " and (dtRescisao IS NULL"

        ' The end bound is one month after LocDtMovimento minus one day. For a movement date on
        ' the 1st, that is the last day of the same month. Employees still present after that
        ' bound, and admitted on or before it, are counted.
        glbSQL = glbSQL & " or dtRescisao > #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, LocDtMovimento)), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " AND DtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, LocDtMovimento)), "mm/dd/yyyy", 0, 0) & "#"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then
            Exit Function
        End If
        If Not rs.EOF Then
            lNumRegistros = CShort(rs.RecordCount)
        End If
        ' For example, 12 at the start and 15 at the end give "00012@00015".
        sCodigo = VB6Methods.Format6(iNumFunc, "00000", 0, 0) & "@" & VB6Methods.Format6(lNumRegistros, "00000", 0, 0)
        rs.Close()
        Return sCodigo
    End Function
    ''' <summary>
    ''' Adds or subtracts the current glbSnapShot row's amount to locValor. The amount is VlMensal
    ''' when PValor is "M", otherwise VlIntegral. The sign depends on POperacao, TpCategoria and
    ''' inRetificacao.
    ''' </summary>
    Private Sub CalculaValor(ByVal PTipo As Object, ByVal POperacao As Object, ByVal PValor As Object)
        ' With PTipo 1 the total starts from locvlSalario. With any other value it continues from
        ' whatever locValor already holds.
        If PTipo = 1 Then
            locValor = locvlSalario
        End If
        With glbSnapShot
            ' For "P"/"V", rectification "D" inverts the operation. For "D", rectification "C"
            ' inverts it. For "F", every flag except "B" inverts it. Any other category applies
            ' the operation as given.
            Select Case .Item("TpCategoria").Value
                Case "P", "V"
                    Select Case .Item("inRetificacao").Value
                        Case "C"
                            If (POperacao = "+") Then
                                locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            Else
                                locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            End If
                        Case "D"
                            If (POperacao = "+") Then
                                locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            Else
                                locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            End If
                        Case Else
                            If (POperacao = "+") Then
                                locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            Else
                                locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            End If
                    End Select
                ' Example: POperacao "+", TpCategoria "D", inRetificacao "C", PValor "M", VlMensal
                ' 100 gives locValor 100 lower.
                Case "D"
                    Select Case .Item("inRetificacao").Value
                        Case "C"
                            If (POperacao = "+") Then
                                locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            Else
                                locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            End If
                        Case "D"
                            If (POperacao = "+") Then
                                locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            Else
                                locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            End If
                        Case Else
                            If (POperacao = "+") Then
                                locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            Else
                                locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            End If
                    End Select
                Case "F"
                    Select Case .Item("inRetificacao").Value
                        Case "B"
                            If (POperacao = "+") Then
                                locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            Else
                                locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            End If
                        Case Else
                            If (POperacao = "+") Then
                                locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            Else
                                locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                            End If
                    End Select
                Case Else
                    If (POperacao = "+") Then
                        locValor = locValor + (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                    Else
                        locValor = locValor - (If(PValor = "M", glbSnapShot.Item("VlMensal").Value, glbSnapShot.Item("VlIntegral").Value))
                    End If
            End Select
            ' With PTipo 1 the result is saved back to locvlSalario, so repeated calls accumulate
            ' into it.
            If (PTipo = 1) Then
                locvlSalario = locValor
            End If
        End With
    End Sub
    ''' <summary>
    ''' Fills LocTotAdmitidos with each distinct admission CAGED code and LocTotDemitidos with each
    ''' distinct dismissal CAGED code, setting every counter (campo2) to "0".
    ''' </summary>
    Private Sub CarregaCodigosCaged()

        'Adcionar os Codigos do tr_admissaocaged - TipoAdmissao

        glbSQL = "select CdAdmissaoCaged from TipoAdmissao group by CdAdmissaoCaged"

        Dim rs As VBLibrary.DAORecordset
        Dim i As Short
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Sub

        If Not rs.EOF Then
            ' ReDim to RecordCount gives indexes 0 to n. The loop fills 1 to n and leaves slot 0
            ' unused. When the query returns no rows, the array is not resized.
            ReDim LocTotAdmitidos(rs.RecordCount)
            For i = 1 To rs.RecordCount
                LocTotAdmitidos(i).campo1 = rs.Item("cdAdmissaoCaged").Value
                LocTotAdmitidos(i).campo2 = "0"
                rs.MoveNext()
            Next
        End If
        rs.Close()
        glbSQL = "select CdCaged from TipoDesligamento group by CdCaged"

        ' If this query fails, the admission codes stay loaded and the dismissal array is left as
        ' it was.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, rs) Then Exit Sub

        If Not rs.EOF Then
            ReDim LocTotDemitidos(rs.RecordCount)
            For i = 1 To rs.RecordCount
                LocTotDemitidos(i).campo1 = rs.Item("cdCaged").Value
                LocTotDemitidos(i).campo2 = "0"
                rs.MoveNext()
            Next
        End If
        rs.Close()

    End Sub
    ''' <summary>
    ''' Each Leave handler runs the shared field validation for its checkbox and sends any exception
    ''' to supTrataErro through the Err object.
    ''' </summary>
    Public Sub chkEncerramentoAtividade_Leave()
        Try
            'Executar rotina de validação de Leave
            Call supValidaCampo(chkEncerramentoAtividade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkMudancaAtividade_Leave()
        Try
            'Executar rotina de validação de Leave
            Call supValidaCampo(chkMudancaAtividade)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkMudancaEndereco_Leave()
        Try
            'Executar rotina de validação de Leave
            Call supValidaCampo(chkMudancaEndereco)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub chkPrimeiraDeclaracao_Leave()
        Try
            'Executar rotina de validação de Leave
            Call supValidaCampo(chkPrimeiraDeclaracao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only the "Seleciona" button event is handled. It runs cmdSeleciona_Click, and any other
    ''' event name is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch ex As Exception
            ' Errors here are shown to the user as a translated message in a critical message box,
            ' not passed to supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
End Class
