' Recalculates company pension-fund amounts on the payroll ledger, checks that the installed
' payroll formulas match the version this calculation expects, and collects INSS base data for
' multi-contract employees. The routines share module-level globals: the current calculation type
' GlcTipoCalculo, the competence date glcDataCalculo, the shared SQL buffer glbSQL, and the
' snapshot glbSnapShot that supCreateRecordset fills when no recordset argument is passed. Each
' routine builds SQL text, opens it with supCreateRecordset or supConsultaSQL, and walks the rows.
' Write statements are also sent through supCreateRecordset with no output recordset. Failures are
' reported as text lines in file number 1 or by leaving early.
Imports GARMETIX.GP.AcessoDados
Imports SULibrary
Imports GP.Extensoes
Imports VBLibrary
Imports Torravo.SUControls
Imports GARMETIX.GP.Utils
Imports GP.Toast
Imports System.Runtime.InteropServices
Partial Public Module modCALCULO

    ''' <summary>
    ''' Copies the employer pension-fund amounts computed into FundoPrevFuncionarios onto the
    ''' matching FichaFinanceira entries, one UPDATE per pension verba. PGeral selects whether the
    ''' run is limited to the lotações of the employees listed in the table named by
    ''' PTabelaSelecaoCalculo. The calculation type is read from GlcTipoCalculo for most of the
    ''' filtering; PTipoCalculo is used only in the lotação query for the 13th-salary case.
    ''' </summary>
    Public Sub AtualizaValorCaculadoFundoPrev(ByVal PGeral As Short, ByVal PTabelaSelecaoCalculo As String, ByVal PTipoCalculo As Short)
        Dim rs As VBLibrary.DAORecordset
        Dim lsSQL As String = ""
        Dim inCalculo13 As Short
        Dim lsLotacao As String = ""
        Dim inQuebraLotacao As Short
        Dim VerbasFundo() As VerbasFundoPrev
        Dim I As Short
        Dim lsFundoPSUP As String = String.Empty

        ' Type 6 is handled as the 13th-salary run, so inCalculo13 takes -1 (True) there and 0
        ' everywhere else.
        If GlcTipoCalculo = 6 Then
            inCalculo13 = -1
        Else
            inCalculo13 = 0
        End If

        ' Lotação filtering applies only when at least one GRPMInstalacao row has inQuebraLotacao
        ' greater than zero.
        inQuebraLotacao = 0
        lsSQL = "SELECT * FROM GRPMInstalacao WITH(NOLOCK) "
        lsSQL = lsSQL & " WHERE inQuebraLotacao > 0"
        If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
            Exit Sub
        End If
        If Not rs.EOF Then
            inQuebraLotacao = -1
        End If
        rs.Close()

        glbSQL = "SELECT * FROM GRPMVerbas WITH(NOLOCK) "
        glbSQL = glbSQL & " Where cdTipo in (" & 2 & "," & 5 & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
            Exit Sub
        End If

        ' The array gets indexes 0 through RecordCount. Rows are stored at AbsolutePosition + 1,
        ' so slot 0 stays empty and the loop below starts at 1.
        ReDim VerbasFundo(rs.RecordCount)
        While Not rs.EOF
            VerbasFundo(rs.AbsolutePosition + 1).cdVerba = rs("cdVerba").Value
            VerbasFundo(rs.AbsolutePosition + 1).cdTipoVerba = rs("cdTipoVerba").Value
            VerbasFundo(rs.AbsolutePosition + 1).cdFundoPrevidencia = rs("cdFundo").Value
            If rs("cdTipo").Value = 5 Then
                ' Builds a four-digit code for supplementary-pension verbas (cdTipo 5) by joining
                ' the two-digit provision type and the two-digit fund. For example, provision type
                ' 3 with fund 7 gives "0307". The value persists across rows, so later type-5
                ' verbas reuse the code that was computed for their own row.
                lsFundoPSUP = VB6Methods.Format6(rs("cdTipoProvidenciaSuplementar").Value, "00", 0, 0) & VB6Methods.Format6(rs("cdFundo").Value, "00", 0, 0)
            End If
            ' The verba type and cdTipo together select the FundoPrevFuncionarios column read
            ' later. For example, verba type 2 with cdTipo 2 and fund 4 maps to
            ' vlEmpresaFeriasFundo04.
            If rs("cdTipoVerba").Value = 1 And rs("cdTipo").Value = 2 Then
                VerbasFundo(rs.AbsolutePosition + 1).nmCampo = "vlEmpresaFolhaFundo" & VB6Methods.Format6(rs("cdFundo").Value, "00", 0, 0)
            ElseIf rs("cdTipoVerba").Value = 2 And rs("cdTipo").Value = 2 Then
                VerbasFundo(rs.AbsolutePosition + 1).nmCampo = "vlEmpresaFeriasFundo" & VB6Methods.Format6(rs("cdFundo").Value, "00", 0, 0)
            ElseIf rs("cdTipoVerba").Value = 3 And rs("cdTipo").Value = 2 Then
                VerbasFundo(rs.AbsolutePosition + 1).nmCampo = "vlEmpresa13SlrFundo" & VB6Methods.Format6(rs("cdFundo").Value, "00", 0, 0)
            ElseIf rs("cdTipoVerba").Value = 1 And rs("cdTipo").Value = 5 Then
                ' For this combination the second assignment is the one that stays, so the column
                ' used is vlEmpresaFolFerPSUP followed by the four-digit code. The next branch
                ' behaves the same way and keeps vlEmpresa13sPSUP.
                VerbasFundo(rs.AbsolutePosition + 1).nmCampo = "vlBaseEmpresaFolFerPSUP" & lsFundoPSUP
                VerbasFundo(rs.AbsolutePosition + 1).nmCampo = "vlEmpresaFolFerPSUP" & lsFundoPSUP
            ElseIf rs("cdTipoVerba").Value = 3 And rs("cdTipo").Value = 5 Then
                VerbasFundo(rs.AbsolutePosition + 1).nmCampo = "vlBaseEmpresa13sPSUP" & lsFundoPSUP
                VerbasFundo(rs.AbsolutePosition + 1).nmCampo = "vlEmpresa13sPSUP" & lsFundoPSUP
            End If
            rs.MoveNext()
        End While
        rs.Close()

        ' Not is bitwise on a Short, so this block is skipped only when PGeral is -1. For example,
        ' Not 1 gives -2, which still counts as True.
        If Not PGeral Then
            lsSQL = "SELECT DISTINCT FundoPrevFuncionarios.cdLotacao FROM FundoPrevFuncionarios WITH(NOLOCK) , " & PTabelaSelecaoCalculo
            lsSQL = lsSQL & " WHERE " & PTabelaSelecaoCalculo & ".cdMatricula = FundoPrevFuncionarios.cdMatricula"
            lsSQL = lsSQL & " AND " & PTabelaSelecaoCalculo & ".sqContrato = FundoPrevFuncionarios.sqContrato"
            If inCalculo13 Then
                lsSQL = lsSQL & " AND FundoPrevFuncionarios.tpcalculo = " & PTipoCalculo
            Else
                lsSQL = lsSQL & " AND FundoPrevFuncionarios.tpcalculo IN(1,9)"
            End If
            If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then
                Exit Sub
            End If
            ' Seeding the list with '0' means the IN list always has at least one element, which
            ' lets the trailing comma be removed safely. For example, lotações A and B produce "
            ' AND cdLotacao IN('0','A','B'," and then " AND cdLotacao IN('0','A','B')".
            lsLotacao = " AND cdLotacao IN('0',"
            While Not rs.EOF
                If inQuebraLotacao Then
                    lsLotacao &= "'" & rs("cdLotacao").Value & "',"
                End If
                rs.MoveNext()
            End While
            rs.Close()
            ' Drops the final comma and closes the list. When PGeral is -1 this line never runs,
            ' lsLotacao stays empty, and the EXISTS test below has no lotação filter.
            lsLotacao = Mid(lsLotacao, 1, VB6Methods.Len6(lsLotacao) - 1) & ")"
        End If

        ' Each UPDATE sets VlMensal from the verba's column in the FundoPrevFuncionarios row that
        ' has the same matrícula, contract, calculation type, and 13th-salary flag.
        For I = 1 To VB6ArrayMethods.UBound6(VerbasFundo, 1)
            glbSQL = "Update FichaFinanceira WITH(ROWLOCK) set VlMensal = "
            glbSQL = glbSQL & " (Select " & VerbasFundo(I).nmCampo & " from FundoPrevFuncionarios WITH(NOLOCK) "
            glbSQL = glbSQL & " where FundoPrevFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " and FundoPrevFuncionarios.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and FundoPrevFuncionarios.tpCalculo = " & GlcTipoCalculo
            If GlcTipoCalculo = 6 Then
                glbSQL = glbSQL & " and inCompetencia13 = -1 "
            Else
                glbSQL = glbSQL & " and inCompetencia13 = 0 "
            End If
            glbSQL = glbSQL & " )"
            ' The row must belong to the current calculation type and competence date, and it must
            ' have no tpCalculo 1 or 2 non-13th fund row for the same contract.
            glbSQL = glbSQL & " where tpCalculo = " & GlcTipoCalculo
            glbSQL = glbSQL & " and not exists(Select cdMatricula from FundoPrevFuncionarios WITH(NOLOCK) "
            glbSQL = glbSQL & " where FundoPrevFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " and FundoPrevFuncionarios.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and FundoPrevFuncionarios.tpCalculo = 1 and inCompetencia13 = 0 )"
            glbSQL = glbSQL & " and not exists(Select cdMatricula from FundoPrevFuncionarios WITH(NOLOCK) "
            glbSQL = glbSQL & " where FundoPrevFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " and FundoPrevFuncionarios.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and FundoPrevFuncionarios.tpCalculo = 2 and inCompetencia13 = 0 )"
            glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and cdVerba = " & VerbasFundo(I).cdVerba
            ' The subquery requires a fund row for the current type, and the lotação list is
            ' appended to it when lotação filtering is active.
            glbSQL = glbSQL & " and exists(Select cdMatricula from FundoPrevFuncionarios WITH(NOLOCK) "
            glbSQL = glbSQL & " where FundoPrevFuncionarios.cdMatricula = FichaFinanceira.cdMatricula"
            glbSQL = glbSQL & " and FundoPrevFuncionarios.sqContrato = FichaFinanceira.sqContrato"
            glbSQL = glbSQL & " and FundoPrevFuncionarios.tpCalculo = " & GlcTipoCalculo
            If GlcTipoCalculo = 6 Then
                glbSQL = glbSQL & " and inCompetencia13 = -1 "
            Else
                glbSQL = glbSQL & " and inCompetencia13 = 0 "
            End If
            glbSQL = glbSQL & " and dtCompetencia =#" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            If inQuebraLotacao Then
                glbSQL = glbSQL & lsLotacao
            End If
            glbSQL = glbSQL & " )"
            ' The UPDATE runs through the recordset helper. If any statement fails, the remaining
            ' verbas are skipped without any report.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True only when personalization 403 shows a compatible formula version. Every
    ''' rejection writes explanatory lines to file 1 and returns False.
    ''' </summary>
    Private Function AtualizaVerbasFormulas() As Boolean
        Dim rsUsuario As VBLibrary.DAORecordset
        Dim rsPersonalizacao As VBLibrary.DAORecordset
        Dim lsSenha As String
        Dim lsUsuario As String

        AtualizaVerbasFormulas = False

        glbSQL = "SELECT * FROM PersonalizacaoVerba WITH(NOLOCK) where cdPersonalizacao = 403"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsPersonalizacao) Then
            Exit Function
        End If

        ' If personalization 403 is missing, the verbas were never installed, so the function
        ' cannot check the version and stops.
        If rsPersonalizacao.EOF Then
            VB6FileMethods.FilePrintLine6(1, New Object() {"Faltam Personalizaçoes de Verbas - Atualizar e executar GPVERBA.EXE"})
            rsPersonalizacao.Close()
            Exit Function
        End If

        ' A description ending in "(0010)" means an older formula set. The function updates the
        ' verbas in place and then requires the description to read "(0011)".
        If Right(CStr(rsPersonalizacao("dsPersonalizacao").Value), 6) = "(0010)" Then
            glbSQL = "SELECT NmUsuario, DsSenha FROM USUARIO WITH(NOLOCK) WHERE CdUsuario = " & VB6Methods.Str6(glbCdUsuario)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, rsUsuario) Then
                Exit Function
            End If
            lsSenha = CStr(rsUsuario("DsSenha").Value)
            lsUsuario = CStr(rsUsuario("NmUsuario").Value)
            rsUsuario.Close()

            ' The update runs inside a progress window that is created before the call and
            ' destroyed after it.
            InstanciaProgressoCria("Aguarde...", 1, False, "Atualização das Verbas e Fórmulas", "", "", "", True)
            modATUALIZA.AtualizaVerbas(True, glbInstanciaProgresso.FrmWait, False)
            InstanciaProgressoDestroi()

            glbSQL = "SELECT * FROM PersonalizacaoVerba WITH(NOLOCK) where cdPersonalizacao = 403"
            ' With no recordset argument, the query result lands in glbSnapShot, which the next
            ' line reads. If no row is found there, the check passes.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Function
            End If
            If Not glbSnapShot.EOF AndAlso Right(CStr(glbSnapShot("dsPersonalizacao").Value), 6) <> "(0011)" Then
                VB6FileMethods.FilePrintLine6(1, New Object() {"Versão do cálculo incompatível com a versão das Fórmulas "})
                VB6FileMethods.FilePrintLine6(1, New Object() {"do Sistema (Acima de 1000)"})
                VB6FileMethods.FilePrintLine6(1, New Object() {"=> Para solução do problema, atualizar o programa GPVERBA.exe "})
                glbSnapShot.Close()
                rsPersonalizacao.Close()
                Exit Function
            End If
            glbSnapShot.Close()
        ElseIf Val(Mid(CStr(rsPersonalizacao("dsPersonalizacao").Value), 26, 4)) > 11 Then
            VB6FileMethods.FilePrintLine6(1, New Object() {"Versão do cálculo menor que a versão das Fórmulas "})
            VB6FileMethods.FilePrintLine6(1, New Object() {"do Sistema (Acima de 1000)"})
            VB6FileMethods.FilePrintLine6(1, New Object() {"=> Para solução do problema, atualizar os programas GPVERBA.exe, "})
            VB6FileMethods.FilePrintLine6(1, New Object() {"=> GPFP.exe, GP13.exe, GPFE.exe e GPRE.exe "})
            rsPersonalizacao.Close()
            Exit Function
        ElseIf Val(Mid(CStr(rsPersonalizacao("dsPersonalizacao").Value), 26, 4)) <> 11 Then
            VB6FileMethods.FilePrintLine6(1, New Object() {"Versão do cálculo incompatível com a versão das Fórmulas "})
            VB6FileMethods.FilePrintLine6(1, New Object() {"=> Para solução do problema, atualizar o programa GPVERBA.exe "})
            glbSnapShot.Close()
            rsPersonalizacao.Close()
            Exit Function
        End If

        rsPersonalizacao.Close()
        AtualizaVerbasFormulas = True
    End Function

    ''' <summary>
    ''' Runs only for calculation type 10, the complementary monthly run. For any other type it
    ''' returns 0 and changes nothing. For type 10 it appends matrícula and contract pairs to the
    ''' global GlfMatriculasFolhaComplsemFicha and inserts a multi-contract marker row for each
    ''' person found. A nonzero result means at least one row was found.
    ''' </summary>
    Public Function funBuscaBaseINSSMatriculasFolhaMensalsemComplementar() As Short
        Dim rs As VBLibrary.DAORecordset
        Dim rsMatricula As VBLibrary.DAORecordset

        If GlcTipoCalculo = 10 Then
            ' The first query finds multi-contract employees who have verba 1013 on habilitation 1
            ' of the regular or type 9 payroll, but no type 10 ledger entry for the same date.
            glbSQL = "Select * from " & LocNomeTabelaValida & ", FichaFinanceira FI WITH(NOLOCK) "
            glbSQL = glbSQL & " where TemOutrosContratos = 1"
            glbSQL = glbSQL & " and FI.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and FI.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
            glbSQL = glbSQL & " and FI.dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and FI.tpCalculo in(1,9)"
            glbSQL = glbSQL & " and FI.sqHabilitacao = 1"
            glbSQL = glbSQL & " and FI.cdVerba = 1013"
            glbSQL = glbSQL & " and not exists(Select FF.cdMatricula from FichaFinanceira FF WITH(NOLOCK) "
            glbSQL = glbSQL & " where FF.cdMatricula = FI.cdMatricula"
            glbSQL = glbSQL & " and FF.sqContrato = FI.sqContrato"
            glbSQL = glbSQL & " and FF.dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and FF.tpCalculo = 10"
            glbSQL = glbSQL & " and FF.sqHabilitacao > 0)"
            supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rs)
            ' Assigning a Boolean to a Short gives -1 for True and 0 for False.
            funBuscaBaseINSSMatriculasFolhaMensalsemComplementar = (rs.RecordCount > 0)
            While Not rs.EOF
                ' ReDim Preserve grows the global array by one slot per row, keeps the earlier
                ' entries, and writes the new pair at the new upper bound.
                ReDim Preserve GlfMatriculasFolhaComplsemFicha(VB6ArrayMethods.UBound6(GlfMatriculasFolhaComplsemFicha, 1) + 1)
                GlfMatriculasFolhaComplsemFicha(VB6ArrayMethods.UBound6(GlfMatriculasFolhaComplsemFicha, 1)).cdMatricula = rs("cdMatricula").Value
                GlfMatriculasFolhaComplsemFicha(VB6ArrayMethods.UBound6(GlfMatriculasFolhaComplsemFicha, 1)).Sqcontrato = rs("Sqcontrato").Value
                If GlcTipoCalculo = 3 And TemFerias2Per = 1 Then
                    rs.MoveNext()
                Else
                    ' The marker row records the person, the ledger start date, and the
                    ' calculation type. The verba, percentage, and inPrimeira are all zero, and
                    ' inUnico is 1. The result of the insert is not checked.
                    glbSQL = "Insert into " & LocnmTabelaMultiContrato
                    glbSQL = glbSQL & " (cdPessoa,"
                    glbSQL = glbSQL & "dtCompetencia,"
                    glbSQL = glbSQL & "tpCalculo,"
                    glbSQL = glbSQL & "cdVerba,"
                    glbSQL = glbSQL & "VlPercentual,"
                    glbSQL = glbSQL & "inPrimeira,"
                    glbSQL = glbSQL & "inUnico) Values ("
                    glbSQL = glbSQL & rs("CodPessoa").Value
                    glbSQL = glbSQL & ",#" & locDtCompetFichaDe & "#"
                    glbSQL = glbSQL & "," & GlcTipoCalculo
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",1"
                    glbSQL = glbSQL & ")"
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
                    rs.MoveNext()
                End If
            End While
            rs.Close()

            ' The second query sums verbas 1110, 1160 and 1309 per person across types 1, 9 and
            ' 10.
            glbSQL = "Select codPessoa, sum(vlMensal) as Total from " & LocNomeTabelaValida & ", FichaFinanceira FI WITH(NOLOCK) "
            glbSQL = glbSQL & " where TemOutrosContratos = 1"
            glbSQL = glbSQL & " and FI.cdMatricula = " & LocNomeTabelaValida & ".cdMatricula"
            glbSQL = glbSQL & " and FI.sqContrato = " & LocNomeTabelaValida & ".sqContrato"
            glbSQL = glbSQL & " and FI.dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and FI.tpCalculo in(1,9,10)"
            glbSQL = glbSQL & " and FI.sqHabilitacao > 0"
            glbSQL = glbSQL & " and FI.cdVerba in(1110,1160,1309)"
            glbSQL = glbSQL & " group by codPessoa"
            supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rs)
            ' The return value is reassigned here, so it reflects the second query: -1 if any
            ' person has totals, even when none of them exceed the limit.
            funBuscaBaseINSSMatriculasFolhaMensalsemComplementar = (rs.RecordCount > 0)
            While Not rs.EOF
                ' Only people whose combined total is greater than locVlLimite are included. For
                ' example, totals of 1000 and 600 sum to 1600, which exceeds a limit of 1500. All
                ' of that person's contracts from the selection table are appended, and one marker
                ' row is inserted.
                If rs("Total").Value > locVlLimite Then
                    glbSQL = "Select cdMatricula,sqContrato from " & LocNomeTabelaValida
                    glbSQL &= " where codPessoa = " & rs("CodPessoa").Value
                    supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rsMatricula)
                    While Not rsMatricula.EOF
                        funBuscaBaseINSSMatriculasFolhaMensalsemComplementar = -1
                        ReDim Preserve GlfMatriculasFolhaComplsemFicha(VB6ArrayMethods.UBound6(GlfMatriculasFolhaComplsemFicha, 1) + 1)
                        GlfMatriculasFolhaComplsemFicha(VB6ArrayMethods.UBound6(GlfMatriculasFolhaComplsemFicha, 1)).cdMatricula = rsMatricula("cdMatricula").Value
                        GlfMatriculasFolhaComplsemFicha(VB6ArrayMethods.UBound6(GlfMatriculasFolhaComplsemFicha, 1)).Sqcontrato = rsMatricula("Sqcontrato").Value
                        rsMatricula.MoveNext()
                    End While
                    rsMatricula.Close()

                    glbSQL = "Insert into " & LocnmTabelaMultiContrato
                    glbSQL = glbSQL & " (cdPessoa,"
                    glbSQL = glbSQL & "dtCompetencia,"
                    glbSQL = glbSQL & "tpCalculo,"
                    glbSQL = glbSQL & "cdVerba,"
                    glbSQL = glbSQL & "VlPercentual,"
                    glbSQL = glbSQL & "inPrimeira,"
                    glbSQL = glbSQL & "inUnico) Values ("
                    glbSQL = glbSQL & rs("CodPessoa").Value
                    glbSQL = glbSQL & ",#" & locDtCompetFichaDe & "#"
                    glbSQL = glbSQL & "," & GlcTipoCalculo
                    glbSQL = glbSQL & ", 0"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ",1"
                    glbSQL = glbSQL & ")"
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
                End If
                rs.MoveNext()
            End While
            rs.Close()
        End If
    End Function

End Module
