' Runs an import through clsImportacaoEDUSOFT, gated by a checkbox. On load, the form reads two
' flags from gpeduparametros and enables the checkbox only when both are set. The button bar's
' Gera event then calls Importar, shows any error text, and calls LimpaMemoria. The one instance
' is created in Form_Load, so Gera depends on the load having run.
Imports SULibrary
Imports SUControls

Friend Class frmImportacaoEDUSOFT

    Private objClsImportacaoEDUSOFT As clsImportacaoEDUSOFT


    Private Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me)

            objClsImportacaoEDUSOFT = New clsImportacaoEDUSOFT

            Dim clsCampos As SULibrary.clsContainer = GetDadosParametros()

            ' -1 is the VB True value, so if either flag holds anything else, for example 0, the
            ' checkbox is disabled.
            ckEscalaHorasAula.Enabled = clsCampos.FieldByName("IN_CARGA_INICIAL_GP").AsInteger = -1 And
                                        clsCampos.FieldByName("IN_CARGA_INICIAL_SA").AsInteger = -1

            ' A disabled box is forced unchecked, which keeps Gera from calling Importar.
            If Not ckEscalaHorasAula.Enabled Then
                ckEscalaHorasAula.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Function GetDadosParametros() As SULibrary.clsContainer
        Dim strSql As String
        Dim rsBusca As SULibrary.clsContainer

        strSql = "         SELECT  DT_CORTE"
        rsBusca = New SULibrary.clsContainer

        strSql = strSql & "       ,IN_CARGA_INICIAL_GP "
        strSql = strSql & "       ,IN_CARGA_INICIAL_SA "
        strSql = strSql & "   FROM gpeduparametros "


        ' If LoadFromSQL returns False, the function returns Nothing.
        If rsBusca.LoadFromSQL(strSql, glbDatabaseEmpresaODBC, 0, False) Then


            GetDadosParametros = rsBusca

        End If

    End Function

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa


        Try

            ' Limpa leaves a disabled checkbox as it is.
            If Not ckEscalaHorasAula.Enabled Then Exit Sub

            ckEscalaHorasAula.Value = 0

            supVoltaCampo(ckEscalaHorasAula)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try


            If parEvento = "Gera" Then
                If ckEscalaHorasAula.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then

                    Call objClsImportacaoEDUSOFT.Importar()

                    If objClsImportacaoEDUSOFT.possuiErros Then
                        Call supSMsgBox(objClsImportacaoEDUSOFT.menssagemError, vbExclamation)
                    End If

                    ' LimpaMemoria runs whether or not errors were reported.
                    Call objClsImportacaoEDUSOFT.LimpaMemoria()

                End If

            End If


        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
