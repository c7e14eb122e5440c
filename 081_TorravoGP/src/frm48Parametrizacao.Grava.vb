Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Class frm48Parametrizacao

    ''' <summary>
    ''' The Grava button (joined in New), which no piece held: once funValidaGravacao accepts the
    ''' screen, the parametrization replaces the one kept (ES48_Parametro: the validity, the group of
    ''' absences and the day it was saved) and each installment's pay item (ES48_ParametroParcela),
    ''' in one transaction; the screen then reads them back as Limpa does.
    ''' </summary>
    Private Sub sbbButtonBar_Grava()
        Dim locGravou As Boolean = False

        Try
            If Not funValidaGravacao() Then Exit Sub

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            supBeginTrans()

            If supExecutaSQL("DELETE FROM ES48_Parametro", 0, glbDatabaseEmpresaODBC) AndAlso
               supExecutaSQLParametros("INSERT INTO ES48_Parametro (dtInicioValidade, dtFimValidade, cdGrupoFaltaAfast, dtGravacao) VALUES (?, ?, ?, ?)",
                                       glbDatabaseEmpresaODBC, CDate(mskdtInicioValidade.Text), CDate(mskdtFimValidade.Text),
                                       CInt(Val(mskcdGrupoFaltaAfastamento.Text)), Today) AndAlso
               supExecutaSQL("DELETE FROM ES48_ParametroParcela", 0, glbDatabaseEmpresaODBC) Then

                locGravou = True
                glfGrid.Dados.MoveFirst()
                Do While locGravou And Not glfGrid.Dados.EOF
                    locGravou = supExecutaSQLParametros("INSERT INTO ES48_ParametroParcela (cdParcela, cdVerba, dsParcela, dtGravacao) VALUES (?, ?, ?, ?)",
                                                        glbDatabaseEmpresaODBC, glfGrid.Dados("cdParcela").AsInteger, glfGrid.Dados("cdVerba").AsInteger,
                                                        glfGrid.Dados("dsParcela").AsString, Today)
                    glfGrid.Dados.MoveNext()
                Loop
            End If

            If locGravou Then
                supCommitTrans()
                sbbButtonBar_Limpa()
            Else
                supRollback()
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supRollback()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Sub

End Class
