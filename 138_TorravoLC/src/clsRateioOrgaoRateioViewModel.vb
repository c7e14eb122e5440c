' Each instance is one row of a grid that maps a source organ to a destination organ. The source
' is fixed by its id; the destination can come from its id or from its short code in the current
' exercise. The constructor stores the ids and years, sets the destination year from glbExercicio,
' then loads both organs so the display fields are filled. The column attributes choose what the
' grid shows, and only the destination short code is editable, with a lookup button.
Imports [AS].Comum
Imports SULibrary
Imports Torravo.[AS]
Public Class clsRateioOrgaoRateioViewModel

    Public Class clsRateioOrgaoCaptura

        Public Sub New(ByVal id As Integer, ByVal orgaoDe As Integer, ByVal orgaoPara As Integer, ByVal exercicio As Integer)
            Me.Id = id
            ID_ORGAO_DE = orgaoDe
            ID_ORGAO_PARA = orgaoPara
            Me.Exercicio = exercicio
            ExercicioPara = glbExercicio
            AtualizaOrgaoDe()
            ' At this point the destination short code is still 0, so the destination organ is
            ' loaded from ID_ORGAO_PARA.
            AtualizaOrgaoPara()
        End Sub

        ''' <summary>
        ''' A non-zero short code wins, and the id is taken from the organ it finds. When no organ
        ''' is found (ID not above 0), the fields are cleared and the code is reset to 0.
        ''' </summary>
        Public Sub AtualizaOrgaoPara()
            If cdOrgaoParaReduzido <> 0 Then
                OrgaoPara = New clsOrgao(cdOrgaoParaReduzido, ExercicioPara)
                ID_ORGAO_PARA = OrgaoPara.ID
            Else
                OrgaoPara = New clsOrgao(ID_ORGAO_PARA)
            End If

            If OrgaoPara.ID > 0 Then
                cdOrgaoPara = OrgaoPara.cdOrgao
                dsOrgaoPara = OrgaoPara.CodigoFormatado_NomeReduzido
                cdOrgaoParaReduzido = OrgaoPara.cdOrgaoReduzido
            Else
                cdOrgaoPara = ""
                dsOrgaoPara = ""
                cdOrgaoParaReduzido = 0
            End If
        End Sub

        Public Sub AtualizaOrgaoDe()
            OrgaoDe = New clsOrgao(ID_ORGAO_DE)
            cdOrgaoDe = OrgaoDe.cdOrgao
            dsOrgaoDe = OrgaoDe.CodigoFormatado_NomeReduzido
            cdOrgaoDeReduzido = OrgaoDe.cdOrgaoReduzido
        End Sub

        Public Property Id As Integer
        Public Property ID_ORGAO_DE As Integer
        Public Property cdOrgaoDe As String

        Public Property ID_ORGAO_PARA As Integer
        Public Property cdOrgaoPara As String

        <clsASColuna("Exercício")>
        Public Property Exercicio As Integer
        <clsASColuna("Órgão")>
        Public Property cdOrgaoDeReduzido As String
        <clsASColuna("Descrição", Tamanho:=40)>
        Public Property dsOrgaoDe As String

        <clsASColuna("Exercício")>
        Public Property ExercicioPara As Integer
        <clsASColuna("Órgão", BotaoConsulta:=True, Editavel:=True, Mascara:="####")>
        Public Property cdOrgaoParaReduzido As Integer
        <clsASColuna("Descrição", Tamanho:=40)>
        Public Property dsOrgaoPara As String

        Public Property OrgaoDe As clsOrgao
        Public Property OrgaoPara As clsOrgao

    End Class

End Class
