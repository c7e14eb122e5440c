' Controller for an external-entity form. It prints a 132-column report header whose layout
' depends on the selected option button. It picks the TCE trigger object from the company's state
' code, and on first paint it returns focus to the entity code field. It also stops a tab change
' when the current tab fails validation. The header routine builds each line by placing labels
' into one buffer and printing it, and the trigger chooser stores its result in
' locFactoryTriggerTCE for other code to use.
Imports GP.DATA
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExterna
    Inherits SULibrary.SUControlador


    Private locNmLogradouro As String = ""
    Private LocMascara As String = ""


    ''' <summary>
    ''' Passes the form on to SUControlador, which ties this controller to that form.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    '---------------------------------------------------------------
    ' Modulo.: subImprimeCabecalho
    ' Parametros..........: Nenhum
    ' Retorno.............: Nenhum
    '---------------------------------------------------------------
    Private Sub subImprimeCabecalho()
        '---------------------------------------------------------------
        ' Monta o cabecalho do relatorio.
        '---------------------------------------------------------------
        Dim sCabecalhoImp As String
        ' The buffer starts as 132 spaces so that supMontaLinha can write each label at a fixed
        ' start column and width. For example, "Cód." takes width 5 from column 1, and "Nome"
        ' starts at column 7 with width 45, so it ends at column 51 and leaves a one-column gap
        ' before column 53.
        sCabecalhoImp = VB6Methods.String6(132, " ")
        ' This test and the simplified one below are separate Ifs, not ElseIf. If both options are
        ' true, both layouts print, and if neither is true, only the dashed separator prints.
        If OptCompleta.Value = True Then

            supMontaLinha(sCabecalhoImp, "Cód.", 5, "E", 1)
            supMontaLinha(sCabecalhoImp, "Nome", 45, "E", 7)
            supMontaLinha(sCabecalhoImp, "Nome Abreviado", 27, "E", 53)
            supMontaLinha(sCabecalhoImp, "Tipo", 6, "E", 81)
            supMontaLinha(sCabecalhoImp, "Número Inscrição", 19, "E", 87)
            supMontaLinha(sCabecalhoImp, "Ins.Est/Contr.Ind", 17, "E", 107)
            supMontaLinha(sCabecalhoImp, "F.Contr.", 8, "E", 125)
            supImprimeLinha(sCabecalhoImp, "")
            supMontaLinha(sCabecalhoImp, "Nr.Identidade", 14, "E", 1)
            supMontaLinha(sCabecalhoImp, "Órgão Emissor/UF", 18, "E", 15)
            supMontaLinha(sCabecalhoImp, "Gr.CBO/Ver.Fol.", 15, "E", 32)
            supMontaLinha(sCabecalhoImp, "Cód.CBO/Nr.F.Tom", 16, "E", 48)
            supMontaLinha(sCabecalhoImp, "Cód.GPS/Cat.Trab", 16, "E", 65)
            supMontaLinha(sCabecalhoImp, "Ag.Nocivo", 9, "E", 82)
            supMontaLinha(sCabecalhoImp, "SEFIP", 5, "E", 92)
            supMontaLinha(sCabecalhoImp, "Coop", 4, "E", 98)
            supMontaLinha(sCabecalhoImp, "Banco", 5, "E", 103)
            supMontaLinha(sCabecalhoImp, "Agência", 7, "E", 109)
            supMontaLinha(sCabecalhoImp, "Nr.Conta/Dig.", 14, "E", 117)
            supImprimeLinha(sCabecalhoImp, "")
            supMontaLinha(sCabecalhoImp, "Cód.Município", 46, "E", 1)
            supMontaLinha(sCabecalhoImp, "Logr.", 5, "E", 48)
            supMontaLinha(sCabecalhoImp, "Endereço", 50, "E", 54)
            supMontaLinha(sCabecalhoImp, "Número", 10, "E", 105)
            supMontaLinha(sCabecalhoImp, "Cx.Postal", 9, "E", 116)
            supImprimeLinha(sCabecalhoImp, "")
            supMontaLinha(sCabecalhoImp, "Complemento", 20, "E", 1)
            supMontaLinha(sCabecalhoImp, "Bairro", 34, "E", 22)
            supMontaLinha(sCabecalhoImp, "UF", 2, "E", 57)
            supMontaLinha(sCabecalhoImp, "CEP", 9, "E", 61)
            supMontaLinha(sCabecalhoImp, "Email", 50, "E", 71)
            supImprimeLinha(sCabecalhoImp, "")
            supMontaLinha(sCabecalhoImp, "Número Telefone", 15, "E", 1)
            supMontaLinha(sCabecalhoImp, "Número Fax", 15, "E", 18)
            supImprimeLinha(sCabecalhoImp, "")
            supMontaLinha(sCabecalhoImp, "Data de Nascimento", 18, "E", 1)
            supMontaLinha(sCabecalhoImp, "Cat. Trab ESocial", 17, "E", 20)

            supImprimeLinha(sCabecalhoImp, "")
        End If

        ' The simplified layout reuses the same columns for code and name but moves the other
        ' fields to new start columns.
        If OptSimplificada.Value = True Then

            supMontaLinha(sCabecalhoImp, "Cód.", 5, "E", 1)
            supMontaLinha(sCabecalhoImp, "Nome", 45, "E", 7)
            supMontaLinha(sCabecalhoImp, "Número Inscrição", 18, "E", 53)
            supMontaLinha(sCabecalhoImp, "Ins.Est/Contr.Ind", 17, "E", 74)
            supMontaLinha(sCabecalhoImp, "Cx.Postal", 9, "E", 93)
            supMontaLinha(sCabecalhoImp, "Número Telefone", 15, "E", 105)
            supImprimeLinha(sCabecalhoImp, "")
            supMontaLinha(sCabecalhoImp, "Cód.Município", 46, "E", 1)
            supMontaLinha(sCabecalhoImp, "UF", 2, "E", 48)
            supMontaLinha(sCabecalhoImp, "Logr.", 5, "E", 52)
            supMontaLinha(sCabecalhoImp, "Endereço", 50, "E", 58)
            supMontaLinha(sCabecalhoImp, "Número", 10, "E", 109)
            supImprimeLinha(sCabecalhoImp, "")
            supMontaLinha(sCabecalhoImp, "Bairro", 30, "E", 1)
            supImprimeLinha(sCabecalhoImp, "")
        End If

        ' The 132-dash separator prints after either layout, or alone, and sets the width of the
        ' header block.
        sCabecalhoImp = VB6Methods.String6(132, "-")
        supImprimeLinha(sCabecalhoImp, "")

    End Sub

    Private Sub FactoryTriggerTCE_Initialize()

        Dim sSiglaUF As String = ""

        Try
            ' The choice depends only on the company's state abbreviation. "PR" gets the
            ' PR-specific trigger, and any other value, including an empty one, gets the generic
            ' TriggerTCE.
            sSiglaUF = modGPLIB.RetornaSiglaUFEmpresa()

            If sSiglaUF = "PR" Then
                locFactoryTriggerTCE = New clsTriggerTCEPREntidadeExterna
            Else
                locFactoryTriggerTCE = New TriggerTCE
            End If


        Catch ex As Exception
            ' If an exception occurs, it goes to supTrataErro, and locFactoryTriggerTCE keeps
            ' whatever value it had before.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub FrmEntidadeExterna_Paint()
        ' Form.Tag works as a one-time flag. It is cleared before focus moves, so later repaints
        ' do not keep pulling focus back to mskCdEntidade.
        If Form.Tag = "#PRIMEIRAVEZ" Then
            Form.Tag = ""
            supVoltaCampo(mskCdEntidade)
        End If
    End Sub

    Public Sub SSTabEntidade_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            ' Cancel is set only when ValidaTab rejects the current tab, and NextTab is never
            ' read. If an exception occurs, Cancel keeps its incoming value, so the tab change
            ' goes ahead unless the caller had already cancelled it.
            If Not ValidaTab(Form, SSTabEntidade) Then
                Cancel = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
