' Holds the shared state of the vale-transporte calculation controller and looks up the lotação
' for a given local. AcessaOrgao reads the Lotacao row that matches glfCdOrganograma and the
' local, returns its code, and leaves its name in glfNaOrgao and its level in glfNivel, so
' glfCdOrganograma has to be set before the call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls

Partial Public Class clrCalculoValeTransp
    Inherits SUControlador

    Dim glfAbortaCalculo As Short
    Dim glfCancelaCalculo As Short
    Dim glfProcessando As Short
    Dim snpFuncionario As DAORecordset 'ABRE OS FUNCIONÁRIOS
    Dim snpFuncionarioLinha As DAORecordset
    Dim snpMovimentoTransporte As DAORecordset
    Dim snpLinhaPeriodo As DAORecordset
    Dim snpMovtoMensal As DAORecordset 'the employee's monthly vale-transporte movements (clrCalculoValeTransp.5)
    Dim SnpPeriodoTransporte As DAORecordset
    Dim SnpEscala As DAORecordset
    Dim snpInstalacaoGeral As DAORecordset
    Dim snpEmpresa As DAORecordset
    Dim glfCdEmpresaTransp As Integer
    Dim glfNrDiasUteis As Short
    ''' <summary>
    ''' AcessaOrgao overwrites this with the nrNivel of the matched lotação and leaves it unchanged
    ''' when no row matches.
    ''' </summary>
    Dim glfNivel As Short
    Dim glfInQuebraVale As Short
    Dim glfRetorno As Short
    Dim glfControle As Short
    Dim glfValor As Double
    ''' <summary>
    ''' Organogram key that AcessaOrgao filters Lotacao by.
    ''' </summary>
    Dim glfCdOrganograma As Short
    Dim MatrizCalendario() As typCalendario
    Dim MatrizCalendario_2() As typCalendario
    Dim glfPcProgresso As Double
    Dim glfTotal As Double
    Dim glfTotalFunc As Double
    Dim glfQtdeProcessados As Double
    Dim glfMostra() As typQualquer
    Dim glfprivez As Short
    Dim glfContador As Short
    Dim snpWk As DAORecordset
    Dim glfcdPeriodo As Short
    Dim glfLocal As Short
    Dim glfNrDiasUteisTotal As Short
    Dim glfDiasDescontados As Short
    Dim glfExtraComputado As Short
    Dim glfqtTotal As Short
    Dim glfNrCritica As Short
    Dim glfLista() As String
    Dim glfDivergencia As Short
    Dim glfJaCarregou As Short
    Dim glfNrDiasUteis2 As Short
    Dim glfDiasDescontados2 As Short
    Dim glfFeriasDesc As Short
    Dim glfFeriasDesc2 As Short
    Dim glfFeriadoDesc As Short
    Dim glfFeriadoDesc2 As Short
    Dim glfAfastDesc As Short
    Dim glfAfastDesc2 As Short
    Dim glfFaltaDesc As Short
    Dim glfFaltaDesc2 As Short
    Dim glfSuspensoDesc As Short
    Dim glfMantemFormAberto As Boolean
    Dim glfcdEscalaAnt As Short
    Dim snpDistinto As DAORecordset
    Dim glfProcessoEspVT01 As Short
    Dim glfFalta() As typQualquer
    Dim glfMovimento() As typQualquer
    Dim glfContaAfast As Short
    Dim glfNrDiasAfast As Short
    Dim glfContaFalta As Short
    Dim glfNrDiasFalta As Short
    Dim glfQtCedido As Short
    Dim snpMovtoMensal_0 As DAORecordset
    Dim glfConsideraQtCedida As Short
    Dim snpEscala2 As DAORecordset
    Dim glfAdmissaoDesc As Short
    Dim glfDemissaoDesc As Short
    Dim glfinQuemAindaNãoFoiCalculado As Short

    ''' <summary>
    ''' PLocal is untyped, so with Option Strict Off it is late-bound and is only formatted into the
    ''' SQL text.
    ''' </summary>
    Private Function AcessaOrgao(ByVal PLocal) As String
        Dim SnpAcessaOrgao As DAORecordset
        ' The result stays empty when the recordset cannot be opened or no lotação matches.
        AcessaOrgao = ""

        ' Both keys go into the SQL as their text form, so organogram 3 and local 12 give "WHERE
        ' cdOrganograma = 3 AND cdLocal = 12".
        If supCreateRecordset(String.Format("SELECT * " & vbCrLf & "                         FROM Lotacao " & vbCrLf & "                        WHERE cdOrganograma = {0} " & vbCrLf & "                          AND cdLocal       = {1}", glfCdOrganograma, PLocal), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpFowardReadOnly, glbPlataforma, SnpAcessaOrgao) Then
            With SnpAcessaOrgao
                ' Only the first matching row is read.
                If Not .EOF Then
                    AcessaOrgao = CStr(!cdLotacao.Value)
                    glfNaOrgao = CStr(!nmLotacao.Value)
                    ' CShort raises an exception if nrNivel is null or outside the Short range.
                    glfNivel = CShort(!nrNivel.Value)
                End If
                .Close()
            End With
        End If

    End Function

End Class
