' Prints the employment-link section of the movement history report for the employee in
' glbCdMatricula and contract glbSqContrato. It first reads the admission and termination dates,
' then walks the monthly payroll headers from newest to oldest. It prints one line for each
' unbroken run of the same link code, dated by the oldest month of that run. When that month is
' the admission or termination month, the day shown is taken from the matching date.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrHistoricoMovimentacao
    Inherits SUControlador

#Region "Imprime Historico Vinculo Empregado"
    ''' <summary>
    ''' HistoricoVinculoImprime Cria o relatorio Historico de Movimentação
    ''' </summary>
    Private Sub HistoricoVinculoImprime()
        ' Holds the link code of the row last written into linha, so a change of code can be
        ' detected.
        Dim cdVinculoEmpregaticioOld As String = ""
        Dim linha As String = ""
        Dim TextoAux As String = ""
        Dim rsAdmissao As DAORecordset
        Dim dtAdmissao As String = ""
        Dim dtRescisao As String = ""
        ' COALESCE gives an open contract a far-future termination date, so the termination-month
        ' check below never matches for it. The rows are read only when supCreateRecordset returns
        ' False.
        If supCreateRecordset(String.Format("SELECT 
                dtAdmissao
                ,COALESCE(dtRescisao,'12/31/2999') AS dtRescisao 
            FROM Funcionario 
            WHERE CdMatricula = {0} 
                AND SqContrato = {1}", glbCdMatricula, glbSqContrato),
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rsAdmissao) = False Then

            With rsAdmissao
                Try
                    If Not .EOF Then
                        dtAdmissao = rsAdmissao.Fields("dtAdmissao").Value
                        dtRescisao = rsAdmissao.Fields("dtRescisao").Value
                    Else
                        ' With no Funcionario row, both dates get the same fixed value so the
                        ' month comparisons further down still have a date to format.
                        dtAdmissao = "01/01/1900"
                        dtRescisao = "01/01/1900"
                    End If
                Finally
                    ' Closing in Finally releases the recordset even if reading a field throws.
                    .Close()
                End Try
            End With

        End If

        Dim rs As DAORecordset
        Dim CmdSql As String
        ' DESC order lists the newest competence first, so the last row of each run of equal codes
        ' is that link's earliest month.
        CmdSql = String.Format("SELECT 
            	FFH.dtCompetencia
            	,FFH.cdVinculoEmpregaticio
            	,VE.dsVinculoEmpregaticio
            FROM FichaFinanceiraHeader FFH
            INNER JOIN VinculoEmpregaticio VE
            	ON (VE.cdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio)
            WHERE FFH.cdMatricula = {0}
            	AND FFH.sqContrato = {1}
            	AND FFH.tpRegistro = 0
            ORDER BY FFH.dtCompetencia DESC", glbCdMatricula, glbSqContrato)

        If supCreateRecordset(CmdSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.trsOpenForwardOnly, glbPlataforma, rs) = False Then
            cdVinculoEmpregaticioOld = ""
            With rs
                Try
                    If Not .EOF Then
                        ' A blank 132-character buffer, printed as a spacer line before the title
                        ' and then reused as the line being built.
                        linha = Space(132)
                        supImprimeLinha(linha, "")
                        TextoAux = ("Vínculo")
                        supImprimeLinha(TextoAux, "")
                        supMontaLinha(linha, "Data Início      Vínculo", 51, "E", 1)
                        supImprimeLinha(linha, "")
                        Dim e_Data = VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)
                        ' Example: competence 03/2020 with admission 15/03/2020 gives
                        ' "15/03/2020". The termination check runs afterwards, so it wins when
                        ' both fall in the same month.
                        If VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(dtAdmissao, "yyyymm", 0, 0) Then
                            e_Data = Day((dtAdmissao)) & "/" & VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "mm/yyyy", 0, 0)
                        End If
                        If VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(dtRescisao, "yyyymm", 0, 0) Then
                            e_Data = Day((dtRescisao)) & "/" & VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "mm/yyyy", 0, 0)
                        End If
                        ' The first row is formatted here and again in the first loop pass; the
                        ' codes are equal then, so nothing is printed twice.
                        cdVinculoEmpregaticioOld = rs.Fields("cdVinculoEmpregaticio").Value
                        supMontaLinha(linha, VB6Methods.Format6(e_Data, "dd/mm/yyyy", 0, 0), 11, "D", 1)
                        supMontaLinha(linha, VB6Methods.Format6(rs.Fields("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " & rs.Fields("DsVinculoEmpregaticio").Value, 40, "E", 17)
                        Do While Not rs.EOF
                            ' When the code changes, linha still holds the previous row, which is
                            ' the oldest month of the run just ended, and it is printed before
                            ' being overwritten.
                            If cdVinculoEmpregaticioOld <> rs.Fields("cdVinculoEmpregaticio").Value Then
                                cdVinculoEmpregaticioOld = rs.Fields("cdVinculoEmpregaticio").Value
                                supImprimeLinha(linha, "")
                            End If
                            e_Data = VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)
                            If VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(dtAdmissao, "yyyymm", 0, 0) Then
                                e_Data = Day((dtAdmissao)) & "/" & VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "mm/yyyy", 0, 0)
                            End If
                            If VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(dtRescisao, "yyyymm", 0, 0) Then
                                e_Data = Day((dtRescisao)) & "/" & VB6Methods.Format6(rs.Fields("DtCompetencia").Value, "mm/yyyy", 0, 0)
                            End If
                            supMontaLinha(linha, VB6Methods.Format6(e_Data, "dd/mm/yyyy", 0, 0), 11, "D", 1)
                            supMontaLinha(linha, VB6Methods.Format6(rs.Fields("cdVinculoEmpregaticio").Value, "000", 0, 0) & " - " & rs.Fields("DsVinculoEmpregaticio").Value, 40, "E", 17)
                            rs.MoveNext()
                        Loop
                        ' Prints the pending line for the last run, which is the oldest link;
                        ' nothing inside the loop prints it.
                        supImprimeLinha(linha, "")
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If
    End Sub
#End Region

End Class
