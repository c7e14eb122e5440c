Imports VBLibrary
Imports GP.Base

''' <summary>
''' Validates the work and rest schedule codes with the generic field check. Then each schedule is
''' loaded and must have non-zero hours and a journey type.
''' </summary>
Public Class clsRegraEscalaDeHorario
    Implements clsRegra

    Private Shared objSingleton As clsRegraEscalaDeHorario

    Private Sub New()
    End Sub

    Public Shared Function getInstance() As clsRegraEscalaDeHorario
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraEscalaDeHorario()
        End If
        Return objSingleton
    End Function

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objEscalaTrabalho As New clsEscalaTrabalho
        Dim objEscalaRepouso As New clsEscalaTrabalho
        Dim objRegraValidaCampo As New clsRegraValidaCampo
        Dim objRegrasUtils As New clsRegrasUtils
        Dim objeSocialValida As New clseSocialValida
        Dim strTpJornada As String

        strTpJornada = ""

        If Not objRegrasUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then Return True

        'Tem que mudar o campo para não dar erro caso tenha alguma coisa lá
        itemValidacao.Campo = "cdEscalaTrabalho"
        ' itemValidacao is ByRef, so these new Campo and CampoDescricao values remain visible to
        ' the caller after the rule returns. The generic check reads them to choose the column it
        ' validates.
        itemValidacao.CampoDescricao = "Escala Trabalho"

        'Validar primeiramente o Tag CodHorTabEsc ANTES de executar as validações abaixo.
        'Caso o Tag não tenha um valor válido, a validação de Horário Zerado não deve ser executada
        If objRegrasUtils.ExecutaValidaCampo(objRegraValidaCampo, invalidContent, itemValidacao, dados, Relatorio, "Escala de Trabalho inválida: ", Nothing) Then

            ' The rest schedule is only checked when the work schedule passed its field check.
            itemValidacao.Campo = "cdEscalaRepouso"
            itemValidacao.CampoDescricao = "Escala Repouso"

            'Validar primeiramente o Tag CodHorTabEsc ANTES de executar as validações abaixo.
            'Caso o Tag não tenha um valor válido, a validação de Horário Zerado não deve ser executada
            If objRegrasUtils.ExecutaValidaCampo(objRegraValidaCampo, invalidContent, itemValidacao, dados, Relatorio, "Escala de Repouso inválida: ", Nothing) Then
                ' CShort throws OverflowException for codes outside -32768 to 32767.
                objEscalaTrabalho.LoadByCdEscala(CShort(dados("cdEscalaTrabalho").Value))

                If objEscalaTrabalho.IsEscalaZerada() Then
                    Relatorio.AdicionarMensagemRelatorio("Escala com horário zerado: " & objEscalaTrabalho.CodigoEscala & " - " & objEscalaTrabalho.NomeEscala, itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If

                'Validar Tipo JORNADA Preenchido e com o Valor Correto
                strTpJornada = objeSocialValida.RetornaCampoItemCodigo(objEscalaTrabalho.TipoJornada)
                ' A blank code or "0" means the schedule has no valid journey type. Or evaluates
                ' both sides.
                If Trim(strTpJornada) = "" Or strTpJornada = "0" Then
                    Relatorio.AdicionarMensagemRelatorio("Escala (" & objEscalaTrabalho.CodigoEscala & " - " & objEscalaTrabalho.NomeEscala & ") com Tipo de Jornada incorreto ou não informado.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If


                objEscalaRepouso.LoadByCdEscala(CShort(dados("cdEscalaRepouso").Value))

                ' The zero-hours and journey-type checks are independent, so one schedule can add
                ' two errors.
                If objEscalaRepouso.IsEscalaZerada() Then
                    Relatorio.AdicionarMensagemRelatorio("Escala de Repouso com horário zerado: " & objEscalaRepouso.CodigoEscala & " - " & objEscalaRepouso.NomeEscala, itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If

            
                'Validar Tipo JORNADA Preenchido e com o Valor Correto
                strTpJornada = objeSocialValida.RetornaCampoItemCodigo(objEscalaRepouso.TipoJornada)
                If Trim(strTpJornada) = "" Or strTpJornada = "0" Then
                    Relatorio.AdicionarMensagemRelatorio("Escala de Repouso (" & objEscalaRepouso.CodigoEscala & " - " & objEscalaRepouso.NomeEscala & ") com Tipo de Jornada incorreto ou não informado.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If

            End If
        End If
    End Function
End Class
