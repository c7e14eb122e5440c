' Handles the lookup buttons of three form fields: a date picker and two table searches. Each
' handler fills shared global variables that describe the query or dialog position, then opens a
' shared dialog. It reads the chosen value back from another global and returns focus to the
' field. The format lookup filters by the integration-type field's current text, so that field
' should be filled first.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador

    Public Sub mskDtDe_ButtonClick()
        Try
            ' Outside a desktop environment the calendar is not shown and the field is left
            ' unchanged.
            If Not supAmbienteDesktop() Then Exit Sub

            ' Places the calendar beside the field by adding the field's offset to the form's
            ' position.
            glbTopCalendario = Me.Form.Top + CObj(mskdtDe).Top
            glbLeftCalendario = Me.Form.Left + CObj(mskdtDe).Left
            GPForms.frmCalendario.Show(1, Nothing)
            If glbdtCalendario <> "" Then
                mskdtDe.Text = CStr(glbdtCalendario)
            End If
            Call supVoltaCampo(mskdtDe)
            modRotinas.SendKeys("{TAB}", False)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub mskCdFormatacao_ButtonClick()
        Try
            Call VB6Methods.DoEvents6()
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Código do Formato"
            glbNomeTabela = "FormatacaoIntegracao"
            glbCampo = "[cdFormatacao][DsFormatacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFormatacao"
            glbSQL = "select * from FormatacaoIntegracao"
            ' Val followed by CLng turns non-numeric text into a number, so "12abc" filters by 12
            ' and empty text filters by 0.
            glbSQL = glbSQL + " where cdTipoFormatacao = " & CStr(CLng(Val(mskcdtipointegracao.Text)))
            supConsultaTabela("", Nothing)
            Call supVoltaCampo(mskCdFormatacao)
            If glbItemSelect <> "" Then
                mskCdFormatacao.Text = CStr(glbItemSelect)
                ' Resets the shared selection so a later lookup does not reuse this value.
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdtipointegracao_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbTituloConsulta = "Tipo de Integração"
            glbNomeTabela = "TipoIntegracao"
            glbCampo = "[cdTipoIntegracao][dsTipoIntegracao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoIntegracao"
            glbSQL = "Select * from TipoIntegracao "
            ' Only integration types with codes below 100 are offered.
            glbSQL = glbSQL + " where cdTipoIntegracao < 100"
            glbSQL = glbSQL & " order by dsTipoIntegracao"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                mskcdtipointegracao.Text = CStr(glbItemSelect)
            End If
            Call supVoltaCampo(mskcdtipointegracao)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
