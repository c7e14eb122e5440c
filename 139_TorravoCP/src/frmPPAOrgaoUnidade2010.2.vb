' Helper routines for a form that keeps organ, unit and department records. One finds the validity
' date of a managing-unit group for a given year. One decides whether the managing-unit field may
' still be edited by probing each yearly LOA database. One writes the TCE entity code back to the
' base record. Every query is built as SQL text from the form's masked fields and run through
' supCreateRecordset on the PA or yearly LOA connections held in globals, with results read from
' glbSnapShot or a local recordset.
Imports SUControls
Imports System.Math
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary.modSULIB.modSULIBSR
Imports SULibrary
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSULIB.HFSE
Imports VisualBasic6_Support
Partial Public Class frmPPAOrgaoUnidade2010
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Form controls; the routines below read organ, unit, department, managing unit, TCE entity
    ''' and change date from these masks, and Val turns blank text into 0.
    ''' </summary>
    Public WithEvents frameClassificacao As SUControls.SUFrame
    Public WithEvents CheckOrgaoExclusivo As SUControls.SUCheckBox
    Public WithEvents pnlDados As SUControls.SUPictureBox
    Public WithEvents cboSituacaoClassificacao As SUControls.SUComboBox
    Public WithEvents mskcdTipoUnidadeAdm As SUControls.SUMask
    Public WithEvents mskCNPJ As SUControls.SUMask
    Public WithEvents mskcdUnidadeGestora As SUControls.SUMask
    Public WithEvents mskEntidadeExecutoraTCE As SUControls.SUMask
    Public WithEvents mskDsOrgao As SUControls.SUMask
    Public WithEvents mskDsCampoAtuacao As SUControls.SUMask
    Public WithEvents mskDsLegislacao As SUControls.SUMask
    Public WithEvents cbotpUnidOrcam As SUControls.SUComboBox
    Public WithEvents lblSituacao As SUControls.SULabel
    Public WithEvents lblTipoUnidadeOrc As SUControls.SULabel
    Public WithEvents cmdBuscaDatas As SUControls.SUFocusButton
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents mskdtAlteracao As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

#Region "funcoes"
    ''' <summary>
    ''' Returns the latest active validity date of the group parCdUnidadeGestora whose year is at
    ''' most pardtAno, or an empty string when there is none or the query fails; e.g. vigências
    ''' 2008-03-01 and 2011-01-01 with year 2010 give 2008-03-01.
    ''' </summary>
    Private Function funBuscaVigenciaUG(ByVal pardtAno As Short, ByVal parCdUnidadeGestora As Short) As String
        funBuscaVigenciaUG = ""

        If Trim$(pardtAno) = "" Then
            pardtAno = 1980
        End If

        ' The inner query picks each group's newest active date up to the year, and NOT EXISTS
        ' discards a row if a later date within that year bound exists.
        If supCreateRecordset("SELECT PPAGrupoUnidadeGestora.dtVigencia" & _
                             " FROM (" & _
                             " SELECT GUG.cdGrupoUnidadeGestora, MAX(GUG.dtVigencia) dtVigencia" & _
                             " FROM PPAGrupoUnidadeGestora GUG" & _
                             " WHERE YEAR(GUG.dtVigencia) <= " & pardtAno & _
                             " AND GUG.idSituacao = 0" & _
                             " GROUP BY GUG.cdGrupoUnidadeGestora " & _
                             ") FONTE" & _
                             " INNER JOIN PPAGrupoUnidadeGestora" & _
                             " ON PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = FONTE.cdGrupoUnidadeGestora" & _
                             " AND PPAGrupoUnidadeGestora.dtVigencia = FONTE.dtVigencia" & _
                             " WHERE PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora=" & parCdUnidadeGestora & _
                             " AND PPAGrupoUnidadeGestora.idSituacao = 0" & _
                             " AND NOT EXISTS ( SELECT 1 FROM PPAGrupoUnidadeGestora PPA1" & _
                             " WHERE PPA1.cdGrupoUnidadeGestora = PPAGrupoUnidadeGestora.cdGrupoUnidadeGestora" & _
                             " AND PPA1.dtVigencia > PPAGrupoUnidadeGestora.dtVigencia" & _
                             " AND YEAR ( PPA1.dtVigencia ) <= " & pardtAno & " )", _
                             0, _
                             glbDataBasePA, glbDataBasePAODBC, _
                             modSUSQL.adOpenSnapshot, _
                             glbPlataforma) = adOK Then
            ' An empty result leaves the return value as the empty string set above.
            If Not glbSnapShot.EOF Then
                funBuscaVigenciaUG = glbSnapShot!dtVigencia.Value
            End If
            glbSnapShot.Close()
        End If


    End Function
    ''' <summary>
    ''' The type code is used directly as the combo index, so it must be within the list's range.
    ''' </summary>
    Private Sub subCarregaTipoUnidadeOrcamentaria(ByVal parCodigo As Short)
        cbotpUnidOrcam.ListIndex = parCodigo
    End Sub

    ''' <summary>
    ''' Enables the managing-unit mask, then disables it if any LOA year in the classification's
    ''' validity span has a blocked opening movement and budgeted expense for this
    ''' organ/unit/department; returns the final Enabled state.
    ''' </summary>
    Private Function funHabilitaUGOrcaAprovado() As Object

        Dim rsUnidGestO As DAORecordset
        Dim varSQL1 As String
        Dim varSQL2 As String
        Dim varIndex As Short
        Dim iIniLOA, iFimLOA As Short
        Dim dtInicioV As Date
        Dim odtClassInst As New ClassificacaoInstDTO
        Dim osrcClassInst As New ClassificacaoInstSRV

        odtClassInst.cdOrgao = CShort(Val(mskcdOrgao.Text))
        odtClassInst.cdUnidade = CShort(Val(mskcdUnidade.Text))
        odtClassInst.cdDepartamento = CShort(Val(mskcdDepartamento.Text))
        mskcdUnidadeGestora.Enabled = True
        varSQL1 = "Select cdunidadeGestora From MovimentoBloqueado "
        varSQL2 = "SELECT Despesa.cdDespesa"

        ' The first query checks whether the creation managing unit has month 0 blocked with
        ' idMesBloqueado 2 in that year's database.
        varSQL1 = varSQL1 & "WHERE cdunidadeGestora = " & Val(glbCdUgCriacao) & " And dtMesMovimento = 0"
        varSQL1 = varSQL1 & " AND idMesBloqueado = 2 "

        varSQL2 = varSQL2 & " FROM Despesa, SaldoDespesa"
        varSQL2 = varSQL2 + " WHERE cdOrgao = " & Val(mskcdOrgao.Text)
        If Val(mskcdUnidade.Text) > 0 Then
            varSQL2 = varSQL2 + " AND cdUnidade = " & Val(mskcdUnidade.Text)
        End If

        ' The department filter applies only when its mask is enabled and positive; otherwise only
        ' department 0 expenses count.
        If mskcdDepartamento.Enabled And Val(mskcdDepartamento.Text) > 0 Then
            varSQL2 = varSQL2 + " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
        Else
            varSQL2 = varSQL2 + " AND cdDepartamento = 0"
        End If

        varSQL2 = varSQL2 & " AND Despesa.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
        varSQL2 = varSQL2 & " AND Despesa.cdDespesa = SaldoDespesa.cdDespesa"
        ' An expense counts only if some budget or credit amount is above zero.
        varSQL2 = varSQL2 & " AND (vlOrcado > 0 OR vlSuplementado > 0 OR vlCreditoEspecial > 0 OR vlCreditoExtraord > 0)"
        ' With an empty managing-unit mask, expenses of every managing unit are considered.
        If mskcdUnidadeGestora.Text <> "" Then
            varSQL2 = varSQL2 + " AND Despesa.cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)
        End If

        ' dtInicioV is the next classification date after the change date, as given by
        ' ClassificacaoInstSRV.
        dtInicioV = osrcClassInst.RetornaProximaData(odtClassInst, CDate6(mskdtAlteracao.Text))

        ' Years are indexed by their last two digits: a change date in 2012 gives 12.
        iIniLOA = Strings.Right(Str6(Year(mskdtAlteracao.Text)), 2)

        ' With no later classification the scan runs through index 99. Otherwise it stops the year
        ' before, e.g. a next date in 2015 gives 14, scanning 12 to 14.
        If dtInicioV = CDate6(mskdtAlteracao.Text) Then
            iFimLOA = 99
        Else
            iFimLOA = Strings.Right(Str6(Year(dtInicioV) - 1), 2)
        End If

        For varIndex = iIniLOA To iFimLOA
            ' A year whose database reported error -1 disables the field but does not stop the
            ' scan.
            If glbErroBancoLOA(varIndex) = -1 Then
                mskcdUnidadeGestora.Enabled = False
            End If
            If glbErroBancoLOA(varIndex) = 0 Then
                ' Expenses are queried only after the blocked-movement row is found; a query
                ' failure ends the scan with the state reached so far.
                If supCreateRecordset(varSQL1, 0, glbDataBaseLOA(varIndex), glbDataBaseLOAODBC(varIndex), adOpenStatic, glbPlataforma, rsUnidGestO) = adOK Then
                    If Not rsUnidGestO.EOF Then
                        rsUnidGestO.Close()
                        If supCreateRecordset(varSQL2, 0, glbDataBaseLOA(varIndex), glbDataBaseLOAODBC(varIndex), adOpenStatic, glbPlataforma, rsUnidGestO) = adOK Then
                            If Not rsUnidGestO.EOF Then
                                mskcdUnidadeGestora.Enabled = False
                                rsUnidGestO.Close()
                                Exit For
                            End If
                        Else
                            Exit For
                        End If
                    End If
                    rsUnidGestO.Close()
                Else
                    Exit For
                End If
            End If
        Next

        ' The return value mirrors the mask, so callers can use either.
        funHabilitaUGOrcaAprovado = mskcdUnidadeGestora.Enabled
    End Function

    ''' <summary>
    ''' Sets cdTCE on the base row (primary key 0, version 0) of the current organ/unit/department;
    ''' returns True only if the update succeeds.
    ''' </summary>
    Function funAtualizaEntidadeTCE() As Boolean

        funAtualizaEntidadeTCE = False
        glbSQL = " Update PPAOrgaoUnidade"
        glbSQL = glbSQL & " Set cdTCE = " & Val(mskEntidadeExecutoraTCE.Text)
        glbSQL = glbSQL & " Where cdChavePrimaria = 0"
        glbSQL = glbSQL & " And nrVersao = 0"
        glbSQL = glbSQL & " And cdOrgao = " & Val(mskcdOrgao.Text)
        glbSQL = glbSQL & " And cdUnidade = " & Val(mskcdUnidade.Text)
        glbSQL = glbSQL & " And cdDepartamento = " & Val(mskcdDepartamento.Text)

        If supCreateRecordset(glbSQL, 0 _
                                  , glbDataBasePA _
                                  , glbDataBasePAODBC _
                                  , modSUSQL.adCmdText _
                                  , glbPlataforma) <> modSUSQL.adOK Then
            ' On failure the mouse pointer is reset before returning False.
            Screen6.MousePointer = 0
            Exit Function
        End If

        funAtualizaEntidadeTCE = True

    End Function

#End Region
End Class
