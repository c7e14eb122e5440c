' Reports multiple-employment movements for a contract that have no eSocial worker category and
' end on or after the reference date glbDtRef. The rows come from MovimentoMultiploVinculo on the
' company database. A message is added only when the validation item's CdCampo is 342. The class
' is a lazily created singleton used through the clsRegra interface. Validar returns True only
' when the item does not apply.
Imports VBLibrary
Imports SULibrary

Public Class clsRegraValidarMulVinculos
    Implements clsRegra

    Private Shared objSingleton As clsRegraValidarMulVinculos

    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsRegraValidarMulVinculos
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraValidarMulVinculos()
        End If
        Return objSingleton
    End Function

    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim objValidaCampo As New clsRegraValidaCampo
        Dim objValidaUtils As New clsRegrasUtils

        If Not objValidaUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then
            Return True
        End If

        Dim rs As DAORecordset

        ' COALESCE makes a NULL category count the same as 0. The date is written as a
        ' #MM-DD-YYYY# literal, and rows ending exactly on glbDtRef are included.
        If (Not supCreateRecordset("SELECT * FROM MovimentoMultiploVinculo " &
                              "WHERE COALESCE(cdCategoriaTrabalhador_eSocial,0) = 0 " &
                              "  AND CD_MATRICULA = " & dados("cdMatricula").Value & " AND SQ_CONTRATO = " & dados("Sqcontrato").Value &
                              "  AND DT_TERMINO >= #" & VB6Methods.Format6(glbDtRef, "MM-DD-YYYY") & "# ", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                Do While Not rs.EOF
                    ' For any other CdCampo the loop reads every row without reporting anything.
                    ' With 342, the first row alone produces one message and one error.
                    If itemValidacao.CdCampo = 342 Then
                        Relatorio.AdicionarMensagemRelatorio("Movimento de Múltiplo Vínculo sem Categoria do Trabalhador informada.", itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                        Return False
                    End If
                    rs.MoveNext()
                Loop
            End If
        End If
        ' Reached when nothing was reported or when the query failed; both cases return False.
        Return False
    End Function
End Class
