' Upgrades the company database to version 5110204: it creates the specific-menus table when an
' audit finds it absent, rewrites January salary-band start dates of active employees, then
' records the version. The steps share the global SQL string.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5110204

    Private Sub SubVerificaData()
        Dim rs As DAORecordset
        Dim txtdata As String = ""

        glbSQL = "SELECT DAY(dtInicioFaixa) as dia, MONTH(dtInicioFaixa) as Mes, YEAR(dtinicioFaixa) as Ano, CdMatricula, SqContrato"
        glbSQL &= " FROM funcionario WHERE dtRescisao IS NULL AND cdestruturasalarial > 0 AND DAY(dtInicioFaixa) > 1 AND MONTH(DtInicioFaixa) = 1"
        glbSQL &= " ORDER BY DAY(dtInicioFaixa) desc"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snapshot, glbPlataforma, rs) Then Exit Sub

        While Not rs.EOF
            ' Rebuilds a month-first string, e.g. day 5 of month 1 gives "01/05/" plus the year.
            txtdata = VB6Methods.Format6(rs("Mes").Value, "00", 0, 0) & "/" & VB6Methods.Format6(rs("Dia").Value, "00", 0, 0) & "/" & VB6Methods.Format6(rs("Ano").Value, "0000", 0, 0)

            ' Writes the date back as a #mm/dd/yyyy# literal for each registration and contract;
            ' the update result is not checked.
            glbSQL = "UPDATE Funcionario SET DtInicioFaixa = #" & VB6Methods.Format6(txtdata, "mm/dd/yyyy", 0, 0) & "#WHERE CdMatricula = " & rs("cdMatricula").Value
            glbSQL &= " AND SqContrato = " & rs("sqContrato").Value
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dynaset, glbPlataforma) Then
            End If

            rs.MoveNext()
        End While
    End Sub

    Public Sub AtualizaVersao5110204()
        glbDtRef = LeDataReferencia()
        On Error GoTo TrataErro

        If Not AuditaBaseDados("GPG", "MenusEspecificos", "", "", 0) Then
            subCriaTabelaMenusEspecificos()
            subMenusEspecificos()
        End If

        SubVerificaData()

        ' Exits only if both version records succeed; otherwise control falls into TrataErro and a
        ' message is shown.
        If supAtualizaVersao(5110204, 5110204) Then
            If AtualizaVersaoEmpresa(5110204, 5110204) Then
                Exit Sub
            End If
        End If

TrataErro:
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)
    End Sub

End Module
