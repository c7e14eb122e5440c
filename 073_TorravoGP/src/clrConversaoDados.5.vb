' Drives a screen of checkboxes spread over three frames, plus a helper that computes the next
' cdBairro code. Each frame has an open handler and a back handler. The open handler shows the
' frame, lays it over frmOpcoes on desktop and hides its own open button. The back handler undoes
' those two visibility changes, so the pair must stay matched for the button to come back. Three
' Command3D handlers each tick a fixed set of checkboxes. Handlers pass exceptions to supTrataErro
' with the VB Err object, except cmdV_Click, which discards them.
Imports System.Convert
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.DAORecordset
Imports SULibrary
Imports SistemaUnico.RecordsOracle
Imports Wscript = Microsoft.VisualBasic
Imports SistemaUnico.FuncOracle
Imports Torravo.GP.modRotinas
Imports Torravo.GP.clrConstantes
Imports Torravo.GP.modComum


Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador


    Public WithEvents frmTabelasEspec As SUControls.ISUFrame
    ''' <summary>
    ''' frmOpcoes is only read in this code, as the size and position template for the other three
    ''' frames.
    ''' </summary>
    Public WithEvents frmOpcoes As SUControls.ISUFrame
    Public WithEvents chkEstadoCivil As SUControls.ISUCheckBox
    Public WithEvents chkGrauDependencia As SUControls.ISUCheckBox
    Public WithEvents chkGrauInstrucao As SUControls.ISUCheckBox
    Public WithEvents chkIndicadorEconomico As SUControls.ISUCheckBox
    Public WithEvents chkNacionalidade As SUControls.ISUCheckBox
    Public WithEvents chkPais As SUControls.ISUCheckBox
    Public WithEvents chkVinculoRais As SUControls.ISUCheckBox
    Public WithEvents chkSindicato As SUControls.ISUCheckBox
    Public WithEvents chkBanco As SUControls.ISUCheckBox
    Public WithEvents chkHorario As SUControls.ISUCheckBox
    Public WithEvents chkCargo As SUControls.ISUCheckBox
    Public WithEvents chkFaixaSlr As SUControls.ISUCheckBox
    Public WithEvents chkFuncaoCargo As SUControls.ISUCheckBox
    Public WithEvents chkVinculoEmpresa As SUControls.ISUCheckBox
    Public WithEvents ChkProcessoAdmJud As SUControls.ISUCheckBox
    Public WithEvents chkFundoPrev As SUControls.ISUCheckBox
    Public WithEvents chkAfastamentosOutros As SUControls.ISUCheckBox
    Public WithEvents chkFaltasOutros As SUControls.ISUCheckBox
    Public WithEvents chkHistoricoFuncionario As SUControls.ISUCheckBox
    Public WithEvents chkEvento As SUControls.ISUCheckBox
    Public WithEvents chkTempoServico As SUControls.ISUCheckBox
    Public WithEvents chkVerbasFormadoras As SUControls.ISUCheckBox
    Public WithEvents chkFuncionarioEstagio As SUControls.ISUCheckBox
    Public WithEvents ChkProcessoInsecaoIrrfInss As SUControls.ISUCheckBox
    Public WithEvents cmdOutrasTabelas As SUControls.ISUCommandButton
    Public WithEvents frmOutrasTabelas As SUControls.ISUFrame
    Public WithEvents cmdTabelasEspec As SUControls.ISUCommandButton
    Public WithEvents cmdTabelasGener As SUControls.ISUCommandButton
    Public WithEvents frmTabelasGener As SUControls.ISUFrame

    Public Sub cmdOutrasTabelas_click()

        Try

            frmOutrasTabelas.Visible = True

            If supAmbienteDesktop() Then

                ' Casting to Object makes Width, Left, Height and Top late-bound, so they are
                ' copied from frmOpcoes at run time and the panel covers it exactly; outside the
                ' desktop environment the frame keeps its own layout.
                CObj(frmOutrasTabelas).Width = CObj(frmOpcoes).Width
                CObj(frmOutrasTabelas).Left = CObj(frmOpcoes).Left
                CObj(frmOutrasTabelas).Height = CObj(frmOpcoes).Height
                CObj(frmOutrasTabelas).Top = CObj(frmOpcoes).Top

            End If

            ' Hiding the open button stops the panel being opened twice; cmdVoltaOutras_Click
            ' shows the button again.
            cmdOutrasTabelas.Visible = False

            ' Focus goes to chkAfastamentosOutros, which Command3D3_Click also ticks.
            supVoltaCampo(chkAfastamentosOutros)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Same show-and-overlay pattern for the frame whose select-all counterpart is
    ''' Command3D1_Click; cmdVoltaEspec_Click reverses it.
    ''' </summary>
    Public Sub cmdTabelasEspec_click()

        Try


            frmTabelasEspec.Visible = True

            If supAmbienteDesktop() Then

                CObj(frmTabelasEspec).Width = CObj(frmOpcoes).Width
                CObj(frmTabelasEspec).Left = CObj(frmOpcoes).Left
                CObj(frmTabelasEspec).Height = CObj(frmOpcoes).Height
                CObj(frmTabelasEspec).Top = CObj(frmOpcoes).Top

            End If

            cmdTabelasEspec.Visible = False

            supVoltaCampo(chkCargo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern again, paired with cmdVoltaTabelasGener_Click and with Command3D2_Click, which
    ''' ticks chkEstadoCivil.
    ''' </summary>
    Public Sub cmdTabelasGener_Click()

        Try

            frmTabelasGener.Visible = True

            If supAmbienteDesktop() Then

                CObj(frmTabelasGener).Width = CObj(frmOpcoes).Width
                CObj(frmTabelasGener).Left = CObj(frmOpcoes).Left
                CObj(frmTabelasGener).Height = CObj(frmOpcoes).Height
                CObj(frmTabelasGener).Top = CObj(frmOpcoes).Top

            End If

            cmdTabelasGener.Visible = False

            supVoltaCampo(chkEstadoCivil)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cmdV_Click()

        Try

            ' Shows the number 5220100 next to the last-modified time of gpco.exe in the
            ' application folder; because the Catch is empty, a missing file or any other failure
            ' just shows nothing.
            VB6Methods.MsgBox6(5220100 & " " & VB6Methods.FileDateTime6(VB6Methods.App6.Path & "\gpco.exe"), MsgBoxStyle.Exclamation, Nothing)

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Undoes cmdTabelasEspec_Click: the frame is hidden, its open button restored and focus moved
    ''' to chkTabelas.
    ''' </summary>
    Public Sub cmdVoltaEspec_Click()

        Try

            frmTabelasEspec.Visible = False
            cmdTabelasEspec.Visible = True

            supVoltaCampo(chkTabelas)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Undoes cmdOutrasTabelas_Click in the same way, returning focus to chkOutrasTabelas.
    ''' </summary>
    Public Sub cmdVoltaOutras_Click()

        Try

            frmOutrasTabelas.Visible = False
            cmdOutrasTabelas.Visible = True

            supVoltaCampo(chkOutrasTabelas)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Undoes cmdTabelasGener_Click, returning focus to chkTabGener.
    ''' </summary>
    Public Sub cmdVoltaTabelasGener_Click()

        Try

            frmTabelasGener.Visible = False
            cmdTabelasGener.Visible = True

            supVoltaCampo(chkTabGener)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns 1 when Bairro has no rows, otherwise the largest cdBairro plus one.
    ''' </summary>
    Private Function CodigoBairro() As Short

        Dim rs As DAORecordset

        ' The query sorts cdBairro ascending, so the last row holds the maximum; the Boolean
        ' result of supCreateRecordset does not change what follows.
        If Not supCreateRecordset("select * from Bairro order by cdBairro", _
                                  0, _
                                  glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, _
                                  SULibrary.TipoRecordset.OPEN_STATIC, _
                                  glbPlataforma, _
                                  rs) Then
        End If

        CodigoBairro = 1

        If Not rs.EOF Then

            rs.MoveLast(0)

            ' Example: stored codes 1, 2 and 7 give MoveLast on 7 and a result of 8. A sum above
            ' 32767 does not fit the Short return type and raises an overflow exception, which
            ' reaches the caller because this function has no Try.
            CodigoBairro = rs!cdBairro.Value + 1

        End If

        rs.Close()

    End Function

    ''' <summary>
    ''' Sets Value to 1 on eight checkboxes, among them chkCargo, which cmdTabelasEspec_Click
    ''' focuses; it never clears any box, so repeated clicks change nothing.
    ''' </summary>
    Public Sub Command3D1_Click()

        Try

            chkSindicato.Value = 1
            chkHorario.Value = 1
            chkCargo.Value = 1
            chkBanco.Value = 1
            chkFaixaSlr.Value = 1
            chkVinculoEmpresa.Value = 1
            chkFuncaoCargo.Value = 1
            ChkProcessoAdmJud.Value = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Ticks seven checkboxes, including chkEstadoCivil from the frame that cmdTabelasGener_Click
    ''' opens.
    ''' </summary>
    Public Sub Command3D2_Click()

        Try

            chkEstadoCivil.Value = 1
            chkGrauDependencia.Value = 1
            chkGrauInstrucao.Value = 1
            chkIndicadorEconomico.Value = 1
            chkNacionalidade.Value = 1
            chkPais.Value = 1
            chkVinculoRais.Value = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Ticks nine checkboxes, including chkAfastamentosOutros from the frame that
    ''' cmdOutrasTabelas_Click opens, and chkFundoPrev.
    ''' </summary>
    Public Sub Command3D3_Click()

        Try

            chkAfastamentosOutros.Value = 1
            chkFaltasOutros.Value = 1
            chkHistoricoFuncionario.Value = 1
            chkEvento.Value = 1
            chkTempoServico.Value = 1
            chkFundoPrev.Value = 1
            chkVerbasFormadoras.Value = 1
            chkFuncionarioEstagio.Value = 1
            ChkProcessoInsecaoIrrfInss.Value = 1

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
End Class
