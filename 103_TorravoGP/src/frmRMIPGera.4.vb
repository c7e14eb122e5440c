' Builds one type-3 line of the export file for the current employee row in snpFuncionario by
' appending fixed-width fields, each followed by LocSeparador, to LocRegistro. The lookups for
' state abbreviation, marital status, contract regime and service start date reuse the shared
' snpWk recordset, opening and closing it in turn. The payroll-item counts come from filtering
' snpVerbasOutras. Callers must first position snpFuncionario and set locnome, locTpcalculo and
' locNroArquivo, since the routine reads them directly.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.DAOEnums
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.frmBase


Partial Friend Class frmRMIPGera
	Inherits frmBase


    Private Sub GeraRegistroTipo3()

        ' Any error makes execution carry on with the next statement, so the line is still written
        ' after a failed step.
        On Error Resume Next

        LocRegistro = "3" & LocSeparador
        ' The identity number is cut to 12 characters, uppercased and right-padded with spaces to
        ' exactly 12, so a 9-character value gets 3 trailing spaces.
        LocRegistro = LocRegistro & UCase(Mid(snpFuncionario("nrIdentidade").Value, 1, 12)) & Space(12 - Len6(Mid(snpFuncionario("nrIdentidade").Value, 1, 12))) & LocSeparador
        If snpFuncionario("cdUF").Value And snpFuncionario("cdPais").Value <> 0 Then
            glbSQL = "SELECT  sgUF "
            glbSQL = glbSQL & "FROM UnidadeFederacao "
            glbSQL = glbSQL & "Where cdPais = " & snpFuncionario("cdPais").Value
            glbSQL = glbSQL & " And cdUF = " & snpFuncionario("cdUF").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
            End If
            If Not snpWk.EOF Then
                LocRegistro = LocRegistro & snpWk("sgUF").Value & LocSeparador
            Else
                ' Two spaces keep the two-character state field at its width when no row matches.
                LocRegistro = LocRegistro & "  " & LocSeparador
            End If
            snpWk.Close()
        Else
            LocRegistro = LocRegistro & "  " & LocSeparador
        End If
        LocRegistro = LocRegistro & "00" & LocSeparador
        ' The name is cut to 40 characters and padded to 40, so a 25-character name gets 15
        ' spaces.
        LocRegistro = LocRegistro & Mid(UCase(locnome), 1, 40) & Space(40 - Len6(Mid(locnome, 1, 40))) & LocSeparador
        ' The CPF is zero-padded on the left to 11 digits.
        LocRegistro = LocRegistro & Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0) & LocSeparador
        ' Any value other than "M", including empty, is coded as 2.
        If snpFuncionario("tpSexo").Value = "M" Then
            LocRegistro = LocRegistro & "1" & LocSeparador
        Else
            LocRegistro = LocRegistro & "2" & LocSeparador
        End If
        ' The employee's marital status is mapped through RMIP2EstadoCivil to the RMIPEstadoCivil
        ' code, and "00" is written when no mapping exists.
        glbSQL = "SELECT  B.cdEstadoCivil "
        glbSQL = glbSQL & "FROM RMIP2EstadoCivil A, RMIPEstadoCivil B "
        glbSQL = glbSQL & "Where A.cdEstadoCivil = " & snpFuncionario("cdEstadoCivil").Value
        glbSQL = glbSQL & " And A.cdEstadoCivilRMIP = B.cdEstadoCivil"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
        End If
        If Not snpWk.EOF Then
            LocRegistro = LocRegistro & Format6(snpWk("cdEstadoCivil").Value, "00", 0, 0) & LocSeparador
        Else
            LocRegistro = LocRegistro & "00" & LocSeparador
        End If
        snpWk.Close()
        ' This date uses dashes, while the service start date below is written as yyyymmdd without
        ' them.
        LocRegistro = LocRegistro & Format6(snpFuncionario("DtNascimento").Value, "yyyy-mm-dd", 0, 0) & LocSeparador

        'VALOR DO FGTS

        glbSQL = "SELECT A.cdVinculoEmpregaticio, B.tpRegimeContrato "
        glbSQL = glbSQL & "FROM Funcionario A, VinculoEmpregaticio B "
        glbSQL = glbSQL & "Where A.cdMatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " And A.sqContrato = " & snpFuncionario("Sqcontrato").Value
        glbSQL = glbSQL & " And A.cdVinculoEmpregaticio = B.cdVinculoEmpregaticio"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
        End If
        If Not snpWk.EOF Then
            LocTpRegime = snpWk("tpRegimeContrato").Value
        Else
            LocTpRegime = ""
        End If
        snpWk.Close()

        ' The service start date is looked up only for regime "E". Other regimes, or a contract
        ' with no matching link, get eight zeros. The first row the query returns is the one used.
        If LocTpRegime = "E" Then
            'Pegando dtInicio da tabela Hist Tempo Serviço
            glbSQL = "SELECT dtDe "
            glbSQL = glbSQL & "FROM HistoricoTempoServico "
            glbSQL = glbSQL & "Where cdPessoa = " & snpFuncionario("Pessoa").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
            End If

            If Not snpWk.EOF Then
                LocRegistro = LocRegistro & Format6(snpWk("dtDe").Value, "yyyymmdd", 0, 0) & LocSeparador
            Else
                LocRegistro = LocRegistro & "00000000" & LocSeparador
            End If
            snpWk.Close()
        Else
            LocRegistro = LocRegistro & "00000000" & LocSeparador
        End If

        If LocTpRegime = "E" Then
            '         VBC do FGTS e atrelado ao 2o. Salario, pois o Formulario da RMIP trata o calculo do ultim salario separado.
            glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value
            ' The item code depends on locTpcalculo: 3 selects 1197, 5, 6 or 7 select 1299, and
            ' any other value selects 1158. The field holds the count of matching rows padded to
            ' two digits, not an amount.
            If locTpcalculo = 3 Then
                glbSQL = glbSQL & " and CdVerba = 1197 "
            Else
                If locTpcalculo = 5 Or locTpcalculo = 6 Or locTpcalculo = 7 Then
                    glbSQL = glbSQL & " and CdVerba = 1299 "
                Else
                    glbSQL = glbSQL & " and CdVerba = 1158 "
                End If
            End If
            ' Setting Filter and then calling OpenRecordset gives a new snapshot that holds only
            ' the matching rows. That snapshot replaces snpWk.
            snpVerbasOutras.Filter = glbSQL
            snpWk = snpVerbasOutras.OpenRecordset(Nothing, RecordsetTypeEnum.dbOpenSnapshot)
            If Not snpWk.EOF Then
                LocRegistro = LocRegistro & Format6(snpWk.RecordCount, "00", 0, 0) & LocSeparador
            Else
                LocRegistro = LocRegistro & "00" & LocSeparador
            End If
            snpWk.Close()
        Else
            LocRegistro = LocRegistro & "00" & LocSeparador
        End If

        If LocTpRegime = "E" Then
            'VALOR DO 13o SALARIO
            glbSQL = "cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario("Sqcontrato").Value
            ' Rows for either of the two items count toward this field.
            glbSQL = glbSQL & " and CdVerba in (1004,1166) "
            snpVerbasOutras.Filter = glbSQL
            snpWk = snpVerbasOutras.OpenRecordset(Nothing, RecordsetTypeEnum.dbOpenSnapshot)
            If Not snpWk.EOF Then
                LocRegistro = LocRegistro & Format6(snpWk.RecordCount, "00", 0, 0) & LocSeparador
            Else
                LocRegistro = LocRegistro & "00" & LocSeparador
            End If
            snpWk.Close()
        Else
            LocRegistro = LocRegistro & "00" & LocSeparador
        End If

        ' The record ends with 97 spaces of filler.
        LocRegistro = LocRegistro & Space(97)
        TiraEnter()
        FilePrintLine6(locNroArquivo, LocRegistro)

        ' LocTotalReg counts every type-3 line written.
        LocTotalReg = LocTotalReg + 1

    End Sub

End Class
