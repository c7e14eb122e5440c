' Checks a person's CTPS number, series and UF, one field per call, the field chosen by
' itemValidacao.Campo. Validar goes on only when ValidaConteudoInvalido allows it, when
' CTPSRequerValidacao finds an employment link whose tpInss is one of the listed codes, and when
' the generic ExecutaValidaCampo check on the field passes. The values are then read from the
' person table through GetCampoTabelaPessoa, and each problem adds one report message and one
' error to itemValidacao.
Imports GP.Base
Imports VBLibrary
Imports SULibrary


Public Class clsRegraCTPSPessoa
    Implements clsRegra

    Private Shared objSingleton As clsRegraCTPSPessoa

    Private Sub New()
    End Sub

    Public Shared Function getInstance() As clsRegraCTPSPessoa
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraCTPSPessoa()
        End If
        Return objSingleton
    End Function

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim blnResultado As Boolean
        Dim objRegraValidaCampo As New clsRegraValidaCampo
        Dim objRegrasUtils As New clsRegrasUtils
        Dim strCTPSNumero As String
        Dim strCTPSSerie As String

        strCTPSNumero = ""
        strCTPSSerie = ""

        If Not objRegrasUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then Return True

        ' CTPSRequerValidacao reports a missing employment link itself, so this call can add an
        ' error even when no CTPS check follows.
        If CTPSRequerValidacao(Dados, Relatorio, itemValidacao) Then
            'É preciso validar o conteúdo do campo e depois a regra?

            If objRegrasUtils.ExecutaValidaCampo(objRegraValidaCampo, invalidContent, itemValidacao, Dados, Relatorio, itemValidacao.CampoDescricao & " inválido(a): ", Nothing) Then

                ' The card number is read whichever field is being checked, because all three
                ' checks below are gated on it: with a blank number or exactly "0" nothing about
                ' number, series or UF is reported.
                strCTPSNumero = objRegrasUtils.GetCampoTabelaPessoa("NrCarteiraProf", CInt(Dados("cdPessoa").Value))

                'Validar CarteiraNumero se = 0 ... Caso seja preenchido, não pode == 0
                If Trim(strCTPSNumero) <> "" And Trim(strCTPSNumero) <> "0" Then
                    If itemValidacao.Campo = "NrCarteiraProf" Then
                        If VB6Methods.IsNumeric6(strCTPSNumero) Then
                            ' The outer test already excludes "0", so this catches other
                            ' zero-valued numbers: "000" passes the outer test, is numeric, Val
                            ' gives 0 and it is reported.
                            If Val(strCTPSNumero) = 0 Then
                                Relatorio.AdicionarMensagemRelatorio("Número da CTPS Inválido (" & strCTPSNumero & ")", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                            End If
                        End If
                        'Validar CarteiraSerie se = 0 ... Caso seja preenchido, não pode == 0
                    ElseIf itemValidacao.Campo = "NrSerieCarteiraProf" Then '(Não logado pois já é verificado acima e não está causando duplicidade de mensagens
                        strCTPSSerie = objRegrasUtils.GetCampoTabelaPessoa(itemValidacao.Campo, CInt(Dados("cdPessoa").Value))
                        ' A numeric series worth zero, such as "00", is reported; a non-numeric,
                        ' non-blank series is accepted as it is.
                        If VB6Methods.IsNumeric6(strCTPSSerie) Then
                            If Val(strCTPSSerie) = 0 Then
                                Relatorio.AdicionarMensagemRelatorio("Série da CTPS Inválida (" & strCTPSSerie & ")", itemValidacao.GetToaster)
                                itemValidacao.AumentaQuantidadeErros(1)
                            End If
                        ElseIf Trim(strCTPSSerie) = "" Then
                            Relatorio.AdicionarMensagemRelatorio("Série da CTPS não informada.", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If
                    ElseIf itemValidacao.Campo = "SgEstadoCarteira" Then
                        ' Only a blank UF is rejected; the value is not checked against any list.
                        If Trim(objRegrasUtils.GetCampoTabelaPessoa(itemValidacao.Campo, CInt(Dados("cdPessoa").Value))) = "" Then
                            Relatorio.AdicionarMensagemRelatorio("UF da CTPS não informada.", itemValidacao.GetToaster)
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If
                    End If
                End If

            End If

        End If
    End Function

    ''' <summary>
    ''' Returns True only when the person's employment link code is filled and its
    ''' VINCULOEMPREGATICIO row has tpInss "2", "T", "C" or "1". A null, zero or empty link code is
    ''' reported as missing, while a failed lookup returns False with no message.
    ''' </summary>
    Private Function CTPSRequerValidacao(ByVal Dados As DAORecordset, ByVal Relatorio As clsRelatorioService, ByVal itemValidacao As clsItemValidacao) As Boolean
        CTPSRequerValidacao = False

        Dim rsTipoInss As DAORecordset

        If IsNull(Dados("cdVinculoEmpregaticio").Value) Then
            Relatorio.AdicionarMensagemRelatorio("Funcionário sem informação de Vínculo Empregatício.", itemValidacao.GetToaster)
            itemValidacao.AumentaQuantidadeErros(1)
        Else
            ' Zero and empty text count as missing just like null above, with the same message.
            If Dados("cdVinculoEmpregaticio").Value = 0 Or CStr(Dados("cdVinculoEmpregaticio").Value) = "" Then
                Relatorio.AdicionarMensagemRelatorio("Funcionário sem informação de Vínculo Empregatício.", itemValidacao.GetToaster)
                itemValidacao.AumentaQuantidadeErros(1)
            Else
                'Obter o valor Fixo do Tipo INSS..
                If supCreateRecordset("SELECT * FROM VINCULOEMPREGATICIO WHERE CdVinculoEmpregaticio = " & CLng(Dados("cdVinculoEmpregaticio").Value), _
                                      0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsTipoInss) = sucOK Then

                    If rsTipoInss("tpInss").Value = "2" Or rsTipoInss("tpInss").Value = "T" Or rsTipoInss("tpInss").Value = "C" Or rsTipoInss("tpInss").Value = "1" Then
                        CTPSRequerValidacao = True
                    End If
                End If
            End If
        End If
    End Function
End Class
