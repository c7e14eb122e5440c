' Declares this form's filter controls and a routine that turns its organ, unit and department
' fields on or off. The global glbidUtilizaCronograma setting decides which fields show:
' organ-only mode hides unit and department, and only the organ-unit-department mode shows the
' department field. When the fields are enabled and the mskcdUG code is below 9000, the routine
' queries the organs linked to that code and fills the organ field if there is exactly one.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.frmMensagem
Imports SULibrary.modSULIB
Imports SULibrary.modSUTELA

Imports VBLibrary
Imports VBLibrary.ConversionRoutines

Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents chkClassifInstitucional As SUControls.SUCheckBox
    Public WithEvents mskCdOrgao As SUControls.SUMask
    Public WithEvents mskCdUnidade As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents lblmskDepartamento As SUControls.SULabel
    Public WithEvents lblDsUnidade As SUControls.SULabel
    Public WithEvents lblDsOrgao As SUControls.SULabel
    Public WithEvents lbldsDepartamento As SUControls.SULabel
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkPorUG As SUControls.SUCheckBox
    Public WithEvents fraGrupoDespesa As SUControls.SUFrame
    Public WithEvents cmbGrupoDespesa As SUControls.SUComboBox
    Public WithEvents fraAplicacao As SUControls.SUFrame
    Public WithEvents mskcdAplicacao As SUControls.SUMask
    Public WithEvents lblDescricao As SUControls.SULabel
    Public WithEvents fraFonte As SUControls.SUFrame
    Public WithEvents mskcdFonteRecurso As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents lbldsUnidadeGestora As SUControls.SULabel
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents spnDtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents spnDtMesInicial As VBLibrary.VB6UpDown
    Public WithEvents mskdtMesFinal As SUControls.SUMask
    Public WithEvents mskdtMesInicial As SUControls.SUMask
    Public WithEvents lblMesExtenso As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

    ''' <summary>
    ''' Returns False only when the organ lookup query fails. Every other path returns True, whether
    ''' parOpcao enables or disables the fields.
    ''' </summary>
    Private Function funHabilitaDesabilitaChk(ByVal parOpcao As Boolean) As Boolean

        ' Runs before either branch, so in organ-only mode the unit fields stay hidden whatever
        ' parOpcao is, because nothing below makes them visible again.
        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            mskCdUnidade.Visible = False
            lblDsUnidade.Visible = False
            mskcdDepartamento.Visible = False
            lbldsDepartamento.Visible = False
            lblmskDepartamento.Visible = False
        End If

        If parOpcao Then
            mskCdOrgao.Enabled = True
            lblDsOrgao.Enabled = True
            mskCdUnidade.Enabled = True
            lblDsUnidade.Enabled = True
            mskcdDepartamento.Enabled = True
            lblmskDepartamento.Enabled = True
            lbldsDepartamento.Enabled = True

            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                mskcdDepartamento.Visible = True
                lbldsDepartamento.Visible = True
                lblmskDepartamento.Visible = True

                ' The digit count follows glbTamMascaraDepartamento: 2 gives "#0", 3 gives "##0",
                ' and any other value gives "###0".
                mskcdDepartamento.Mask = If(glbTamMascaraDepartamento = 2, "#0", If(glbTamMascaraDepartamento = 3, "##0", "###0"))
                ' The caption is the header text up to its first period plus a colon, so
                ' "Depto.Nome" becomes "Depto:".
                lblmskDepartamento.Caption = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & ":"
            Else
                mskcdDepartamento.Visible = False
                lbldsDepartamento.Visible = False
                lblmskDepartamento.Visible = False
            End If

            ' The organ lookup runs only for codes below 9000. Codes of 9000 and above leave
            ' mskCdOrgao unchanged.
            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT DISTINCT cdOrgao FROM OrgaoUnidade "
                glbSQL += " WHERE cdUnidade <> 0"
                glbSQL += " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                ' A failed query returns False at once, and the enable and visibility changes made
                ' above stay applied.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Return False

                ' An organ is prefilled only when the code maps to exactly one organ. With none or
                ' several, the field keeps its current text.
                If glbSnapShot.RecordCount = 1 Then
                    mskCdOrgao.Text = glbSnapShot!cdOrgao.Value
                End If

                ' Closed whether or not a value was copied, so the shared glbSnapShot recordset is
                ' released on both outcomes.
                glbSnapShot.Close()
            End If
        Else
            mskCdOrgao.Enabled = False
            mskCdUnidade.Enabled = False
            mskcdDepartamento.Enabled = False
            lblDsOrgao.Enabled = False
            lblDsUnidade.Enabled = False
            lblmskDepartamento.Enabled = False
            lbldsDepartamento.Enabled = False

            ' When disabling, department fields are hidden only outside the full
            ' organ-unit-department mode. In that mode they keep their current visibility and are
            ' only greyed out.
            If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                mskcdDepartamento.Visible = False
                lbldsDepartamento.Visible = False
                lblmskDepartamento.Visible = False
            End If
        End If

        Return True
    End Function


End Class
