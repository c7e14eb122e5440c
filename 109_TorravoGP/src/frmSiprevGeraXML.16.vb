' Two lookups on the company database: one checks whether a person has a funcionario row without a
' termination date, the other finds the earliest admission date among that person's contracts that
' overlap the selected month. Both write their SQL into the shared glbSQL and open a snapshot
' through supCreateRecordset. The first reads the shared glbSnapShot; the second uses its own
' recordset and closes it.
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSiprevGeraXML
    Inherits frmBase

#Region " Atributos "

#End Region

#Region " Métodos "

    Private Function FunVerificaSePossuiVinculoAtivo(ByVal PCodPessoa) As Boolean

        ' The True default means a failed open (nonzero return) still reports an active link; only
        ' an opened, empty result gives False.
        FunVerificaSePossuiVinculoAtivo = True

        glbSQL = "select * FROM pessoa p INNER JOIN funcionario f ON (p.CdPessoa = F.cdPessoa) WHERE F.dtRescisao is null and p.cdpessoa =" & PCodPessoa

        If (Not supCreateRecordset(glbSQL, _
                    0, _
                    glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, _
                    glbPlataforma)) = 0 Then

            If Not glbSnapShot.EOF Then

                FunVerificaSePossuiVinculoAtivo = True
            Else
                FunVerificaSePossuiVinculoAtivo = False

            End If

        End If

    End Function

    ' PROCEDIMENTO : Function FunRetornaMenorDataEnte
    ' PURPOSE      : Carregar a  menor data de admissão


    Private Function FunRetornaMenorDataEnte(ByVal PcdPessoa) As String

        FunRetornaMenorDataEnte = ""

        glbSQL = "SELECT MIN(DtAdmissao) As DtAdmissao FROM funcionario Fun where Fun.CdPessoa = " & PcdPessoa

        ' The month end is dtDe plus one month minus one day, e.g. 03/01 gives 03/31, written
        ' mm/dd/yyyy between # delimiters. A contract counts if it has no termination date, ends
        ' after the month end, or ends within the month.
        glbSQL = glbSQL & " AND (Fun.DtRescisao IS NULL OR (Fun.DtRescisao > #" & _
             VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", +1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "# ) "

        glbSQL = glbSQL & " OR ( ( FUN.dtRescisao BETWEEN #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# "

        glbSQL = glbSQL & " AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", +1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#  ) ) ) "

        ' The contract must also have started by that month end.
        glbSQL = glbSQL & " AND ( FUN.DtAdmissao <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", +1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "# )"

        glbSQL = glbSQL & " AND ( FUN.INSITUACAOFUNCIONAL IN ( 1 , 2 , 3 ) OR FUN.INPENSAOJUDICIAL = - 1 ) "

        Dim TabEventos As DAORecordset

        If (Not supCreateRecordset(glbSQL, _
                    0, _
                    glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, _
                    TipoRecordset.dbOpenSnapshot, _
                    glbPlataforma, _
                    TabEventos)) = 0 Then

            If Not TabEventos.EOF Then

                ' MIN over no matching rows yields one Null row, so this check, not EOF, is what
                ' normally returns the empty string.
                If IsNull(TabEventos!dtAdmissao.Value) Then
                    FunRetornaMenorDataEnte = ""
                Else
                    FunRetornaMenorDataEnte = CStr(TabEventos!dtAdmissao.Value)
                End If
            Else

                FunRetornaMenorDataEnte = ""
            End If

            ' Only reached when the open succeeded.
            TabEventos.Close()

        End If

    End Function

#End Region

End Class
