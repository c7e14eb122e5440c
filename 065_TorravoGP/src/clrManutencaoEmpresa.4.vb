' Part of a form controller with three jobs. When the general-data panel paints, it refreshes the
' description shown beside each event-code field. It saves the single-registration-control flag
' into parametrosGP. When the tab changes, it moves focus to a field. The UI handlers send any
' exception to supTrataErro.
Imports SULibrary
Imports SUControls
Imports GARMETIX.GP.Utils
Imports GP.DAO
Imports GARMETIX.eSocial.Model

Partial Public Class clrManutencaoEmpresa
    Inherits SUControlador

    Public WithEvents txtNmEmpresa As ISUMask
    Public WithEvents txtNaEmpresa As ISUMask

    Public Sub picDadosGerais_Paint()
        Try
            ' Each lookup overwrites glbItemSelect. After this handler it holds the result of the
            ' last lookup that ran.
            If mskcdEvento.Text <> "" Then
                glbItemSelect = ProcuraEvento(mskcdEvento.Text)
                mskcdEvento.Description = RetornaDescricaoEvento(glbItemSelect)
            End If
            If MskcdEventoExame.Text <> "" Then
                glbItemSelect = ProcuraEvento(MskcdEventoExame.Text)
                MskcdEventoExame.Description = RetornaDescricaoEvento(glbItemSelect)
            End If
            ' The occurrence description depends on both the exam event code and the occurrence
            ' code, so it is skipped when either one is blank.
            If mskcdEventoOcorExame.Text <> "" And MskcdEventoExame.Text <> "" Then
                glbItemSelect = ProcuraDescricaoEventoOcorrencia(MskcdEventoExame.Text, mskcdEventoOcorExame.Text)
                mskcdEventoOcorExame.Description = RetornaDescricaoEvento(glbItemSelect)
            End If
        Catch VbError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Function SalvarControleUnicoMatricula(ehControleUnico As Boolean) As Boolean

        SalvarControleUnicoMatricula = True
        Dim strSQl As String = "SELECT IN_CTRL_UNICO_MATRICULAS FROM parametrosGP"
        Dim cont As New clsContainer
        cont.LoadFromSQL(strSQl, glbDataBaseODBC, 0, False)

        ' VB converts True to -1 and False to 0 when assigned to a Short, so the SQL receives -1
        ' or 0.
        Dim inCntrlUnicoMatriculas As Short
        If ehControleUnico Then
            inCntrlUnicoMatriculas = True
        Else
            inCntrlUnicoMatriculas = False
        End If

        ' This acts as an upsert. With no row it inserts one. Otherwise the UPDATE has no WHERE
        ' clause and sets the column on every row.
        If cont.Count = 0 Then
            strSQl = "INSERT INTO parametrosGP (IN_CTRL_UNICO_MATRICULAS) " _
                & "values ( " & inCntrlUnicoMatriculas & ")"
        Else
            strSQl = "update parametrosGP set " _
                & "IN_CTRL_UNICO_MATRICULAS = " & inCntrlUnicoMatriculas
        End If
        ' The function returns True unless supCreateRecordset reports failure.
        If Not supCreateRecordset(strSQl, 0, _
            glbDatabase, glbDataBaseODBC, TipoRecordset.INCLUIR, glbPlataforma) Then
            Return False
        End If

    End Function

    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            ' On tab 0, focus goes to txtNaEmpresa if txtNmEmpresa has non-blank text, otherwise
            ' to txtNmEmpresa. Tabs other than 0 and 1 leave focus unchanged.
            Select Case picTabs.Tab
                Case 0
                    If Trim(txtNmEmpresa.Text) <> "" Then
                        supVoltaCampo(txtNaEmpresa)
                    Else
                        supVoltaCampo(txtNmEmpresa)
                    End If
                Case 1
                    supVoltaCampo(CboInCentralizaEmpresa)
            End Select
        Catch VbError As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
