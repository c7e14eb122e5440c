' Validates a person's disability records. It runs the shared field-content check on the column
' and table the caller already set in itemValidacao, then reports each record whose code is 6. The
' single instance is created lazily and reached through getInstance.
Imports GP.DAO
Imports VBLibrary

Public Class clsRegraTipoDeficienciaPessoa

    Implements clsRegra

    Private Shared objSingleton As clsRegraTipoDeficienciaPessoa
    Private Sub New()
    End Sub

    Public Shared Function getInstance() As clsRegraTipoDeficienciaPessoa

        If objSingleton Is Nothing Then objSingleton = New clsRegraTipoDeficienciaPessoa

        getInstance = objSingleton

    End Function


    ''' <summary>
    ''' Returns True only when ValidaConteudoInvalido declines the item; a failed field check ends
    ''' it early, and otherwise it returns False.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements Torravo.GP.clsRegra.Validar

        Dim objRegra As New clsRegraValidaCampo
        Dim objUtils As New clsRegrasUtils
        Dim rsDeficiencia As DAORecordset

        If objUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) = False Then
            Validar = True
            Exit Function
        End If

        If objUtils.ExecutaValidaCampo(objRegra, invalidContent, itemValidacao, dados, Relatorio, "Tipo de Deficiência inválido: ", Nothing) = False Then Exit Function


        rsDeficiencia = objUtils.RetornaRecordset(itemValidacao, dados("cdPessoa").Value)

        While rsDeficiencia.EOF = False
            ' CStr makes the comparison textual, so a numeric 6 and the text "6" both match.
            If CStr(rsDeficiencia("FKCAMPOORIGINAL").Value) = "6" Then
                Relatorio.AdicionarMensagemRelatorio("Deficiente 6 - Reabilitado", itemValidacao.GetToaster())
                itemValidacao.AumentaQuantidadeErros(1)
            End If
            rsDeficiencia.MoveNext()
        End While

    End Function


End Class
