' Steps back from the payment record currently shown to the previous payment of the same entity.
' It first looks for the highest lower sequence on the same date, then falls back to the newest
' payment on an earlier date. If a row is found, it is loaded into the form and the key fields are
' locked.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtdsServico As SUControls.ISUMask
    Public WithEvents cmdConsultaSequencia As SUControls.ISUCommandButton
    Public WithEvents cmdConsultaDataPagamento As SUControls.ISUCommandButton
    Public WithEvents cmdFormaAnterior As SUControls.ISUCommandButton

    Sub cmdformaAnterior_Click()

        Dim rst As VBLibrary.DAORecordset
        Dim sql As New Text.StringBuilder

        Try

            ' Acts only when the button is the form's active control; otherwise it returns early,
            ' though Finally still re-enables the button and restores the cursor.
            If Me.Form.ActiveControl6 IsNot cmdFormaAnterior Then
                Exit Sub
            End If

            ' Blocks repeated clicks while the query runs; Finally turns the button back on.
            cmdFormaAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            sql.Clear()

            sql.Append("SELECT distinct TOP 1 * FROM EntidadeExternaPagamento ")
            sql.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

            If VB6Methods.IsDate6(mskDtPagamento.Text) Then
                ' The date is sent month-first inside # delimiters, whatever the screen's format.
                sql.Append(String.Format(" AND dtPagamento = #{0}#", VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
            End If

            ' Example: if sequence 5 is shown on 03/10, this picks the highest sequence below 5
            ' dated 03/10.
            sql.Append(String.Format(" AND sqPagamento < {0}", Val(msksqPagamento.Text)))

            sql.Append(" ORDER BY dtPagamento DESC, sqPagamento DESC")

            If Not supCreateRecordset(sql.ToString, 0, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC, vbOpenDynaset, glbPlataforma, rst) Then Exit Sub

            ' If there is no lower sequence on that date, this query takes the newest payment
            ' dated before it, with any sequence.
            If rst.EOF Then

                sql.Clear()

                sql.Append("SELECT distinct TOP 1 * FROM EntidadeExternaPagamento ")
                sql.Append(String.Format(" WHERE cdEntidade = {0}", Val(mskcdEntidade.Text)))

                If VB6Methods.IsDate6(mskDtPagamento.Text) Then
                    sql.Append(String.Format(" AND dtPagamento < #{0}#", VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
                End If

                sql.Append(" ORDER BY dtPagamento desc, sqPagamento desc")

                If Not supCreateRecordset(sql.ToString, 0, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC, vbOpenDynaset, glbPlataforma, rst) Then Exit Sub

            End If

            ' If both searches fail, focus goes to the entity code when it is editable, otherwise
            ' to the description.
            If rst.EOF Then

                If mskcdEntidade.Enabled Then
                    supVoltaCampo(mskcdEntidade)
                Else
                    supVoltaCampo(txtdsServico)
                End If

            Else

                MostraDados(rst)
                Leitura()

                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskcdEntidade.Enabled = False
                mskDtPagamento.Enabled = False
                msksqPagamento.Enabled = False

                cmdConsultaSequencia.Enabled = False
                cmdConsultaDataPagamento.Enabled = False

                supVoltaCampo(txtdsServico)

                glfInIncluir = 0

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            ' Closes the recordset on every exit path, including errors and early Exit Sub.
            If Not rst Is Nothing Then rst.Close()

            cmdFormaAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

End Class
