Friend Class clsAS_OrdenaContainer
    Private glfAux As SULibrary.clsContainer                 ' Usado para permuta dos registros.

    Public Sub Ordena(ByVal parContainer As SULibrary.clsContainer, ByVal parCampos As String)
        ' ---------------------------------------------------------------------------------------------
        ' Função.....: Ordena
        ' Descrição..: Ordena o container de acordo com os campos passados por parâmetro (Insertion Sort)*
        ' Parâmetros.: parContainer = Container que será ordenado
        ' ..........   parCampos   = Campos para classificação. Cada campo deve ser delimitado por
        ' ..........                vírgula
        ' Retorno....: Nenhum
        ' ---------------------------------------------------------------------------------------------
        ' Observações: *) Tirado do livro: Projetos Voltados a Objetos com Visual Basic
        ' ---------------------------------------------------------------------------------------------

        Dim li_N             As Integer              ' Número de registros do container
        Dim li_I             As Integer              ' Utilizado em laço de for
        Dim li_J             As Integer              ' Utilizado em laço de for
        Dim lfSwap           As SULibrary.clsContainer
        Const li_FirstIndex  As Integer = 2

        lfSwap = New SULibrary.clsContainer
        ' The swap container copies the field definitions. It also supplies the data types
        ' used in the comparison.
        lfSwap.LoadFieldsFromContainer(parContainer)

        ' Ordena o container
        li_N = parContainer.Count
        ' Indexes are 1-based. With fewer than two records this loop never runs and nothing
        ' moves.
        For li_I = li_FirstIndex To li_N
            parContainer.Index = li_I
            ' The swap container holds at most one record, the one being placed. It is added
            ' here and removed once that record is written back.
            lfSwap.Insert()
            lfSwap.LoadRecordFromContainer(parContainer)

            For li_J = li_I To li_FirstIndex Step -1
                parContainer.Index = li_J - 1
                ' A tie returns False and stops the shift, so records with equal keys keep
                ' their original order.
                If Not zzzRegistroMenor(parContainer, lfSwap, parCampos) Then Exit For

                parContainer.Index = li_J
                zzzTransfereRegistro(parContainer, li_J - 1)
            Next li_J

            ' After a loop that runs to the end, li_J holds 1, one past the lower bound, so
            ' the record lands in the first slot. After Exit For it is the first slot that did
            ' not move.
            parContainer.Index = li_J
            parContainer.LoadRecordFromContainer(lfSwap)
            lfSwap.Delete()
        Next li_I

        lfSwap = Nothing
    End Sub

    Private Function zzzRegistroMenor(ByVal parContainer As SULibrary.clsContainer, ByVal parSwap As SULibrary.clsContainer, ByVal parCampos As String) As Boolean
        ' ---------------------------------------------------------------------------------------------
        ' Função.....: zzzRegistroMenor
        ' Descrição..: Retorna verdadeiro (True) se o registro do container de trabalho for menor
        ' Parâmetros.: parContainer   - Nome do container que está sendo ordenado
        ' ..........   parSwap       - Container auxiliar (igual ao de Pesquisa)
        ' ..........   parCampos     - Campos para o processamento
        ' Retorno....: True Se for registro de Trabalho < Registro de Swap
        ' ---------------------------------------------------------------------------------------------
        ' Observações: *) Tirado do livro: Projetos Voltados a Objetos com Visual Basic
        ' ---------------------------------------------------------------------------------------------

        Dim lvCampos     As Object
        Dim li_Ind       As Short
        Dim ls_Campo     As String
        Dim li_UBound    As Short
        Dim lb_Ret       As Boolean
        Dim lbMenor      As Boolean
        Dim lbIgual      As Boolean
        Dim lbDesc       As Boolean

        lvCampos = VBLibrary.VB6Methods.Split6(parCampos, ",", -1, CompareMethod.Binary)
        ls_Campo = ""
        li_UBound = VBLibrary.VB6ArrayMethods.UBound6(lvCampos, 1)
        lb_Ret = False

        For li_Ind = 0 To li_UBound
            ls_Campo = lvCampos(li_Ind)
            lbDesc = False

            If StrComp(Right$(ls_Campo, 5), " DESC", vbTextCompare) = 0 Then
                ' " DESC" is stripped only when the rest names an existing field. Otherwise
                ' the whole text is used as the field name.
                If parSwap.FieldExists(Left$(ls_Campo, VBLibrary.VB6Methods.Len6(ls_Campo) - 5)) Then
                    ls_Campo = Left$(ls_Campo, VBLibrary.VB6Methods.Len6(ls_Campo) - 5)
                    lbDesc = True
                End If
            End If

            Select Case parSwap.FieldByName(ls_Campo).DataType
                Case SULibrary.enuContainerDataType.SU_DOUBLE, SULibrary.enuContainerDataType.SU_INTEGER, SULibrary.enuContainerDataType.SU_CURRENCY, SULibrary.enuContainerDataType.SU_BOOLEAN
                    ' CInt rounds to even and throws outside the Integer range. For example,
                    ' 2.4 and 1.6 both become 2 and count as equal. True becomes -1, so it
                    ' sorts before False in ascending order.
                    lbMenor = CInt(parSwap.FieldByName(ls_Campo).Value) < CInt(parContainer.FieldByName(ls_Campo).Value)
                    lbIgual = CInt(parSwap.FieldByName(ls_Campo).Value) = CInt(parContainer.FieldByName(ls_Campo).Value)

                Case SULibrary.enuContainerDataType.SU_STRING
                    lbMenor = UCase(parSwap.FieldByName(ls_Campo).Value) < UCase(parContainer.FieldByName(ls_Campo).Value)
                    lbIgual = UCase(parSwap.FieldByName(ls_Campo).Value) = UCase(parContainer.FieldByName(ls_Campo).Value)

                Case Else
                    lbMenor = parSwap.FieldByName(ls_Campo).Value < parContainer.FieldByName(ls_Campo).Value
                    lbIgual = parSwap.FieldByName(ls_Campo).Value = parContainer.FieldByName(ls_Campo).Value
            End Select

            ' Em ordem decrescente deve trocar, ou seja,
            ' se temos campo1 = 7 e campo2 = 9 não deve trocar
            ' já que em ordem crescente também não trocaria
            ' mas se é decrescente a ordem os números devem
            ' virar para o final da lista
            If lbDesc Then
                ' Descending keeps only the strictly greater case as "smaller", so equal
                ' values still fall through to the next field.
                lbMenor = Not lbMenor And Not lbIgual
            End If

            ' The first field that differs decides the result. If every field is equal, the
            ' result is False.
            If lbMenor Then
                lb_Ret = True
                Exit For

            ElseIf Not lbIgual Then
                ' Se este campo não é igual ao outro não precisa verificar os
                ' outros campos uma vez que no próximo loop normalmente o
                ' resultado do campo antecessor prevalece
                Exit For
            End If
        Next li_Ind

        zzzRegistroMenor = lb_Ret

        ' Retorna True se o parContainer é menor do que o
        ' Container de Pesquisa
    End Function

    Private Sub zzzTransfereRegistro(ByVal parContainer As SULibrary.clsContainer, ByVal parRegistroTransferir As Integer)
        ' ---------------------------------------------------------------------------------------------
        ' Função.....: zzzTransfereRegistro
        ' Descrição..: Transfere o registro para a próxima posição
        ' Parâmetros.: parContainer = Container
        ' ..........   parRegistroTransferir = Índice do registro que será transferido
        ' Retorno....: Nenhum
        ' ---------------------------------------------------------------------------------------------
        ' Observações: *) Tirado do livro: Projetos Voltados a Objetos com Visual Basic
        ' ---------------------------------------------------------------------------------------------

        Dim liIndex As Integer

        ' LoadRecordFromContainer reads the source's current record, so the target index is
        ' saved before moving to the source and restored afterwards.
        liIndex = parContainer.Index

        parContainer.Index = parRegistroTransferir

        ' The buffer is built once from the first container's fields and reused on later
        ' calls, so every container passed in must share that field layout.
        If glfAux Is Nothing Then
            glfAux = New SULibrary.clsContainer
            glfAux.LoadFieldsFromContainer(parContainer)
        End If

        glfAux.Insert()
        glfAux.LoadRecordFromContainer(parContainer)

        parContainer.Index = liIndex
        parContainer.LoadRecordFromContainer(glfAux)
        glfAux.Delete()
    End Sub
End Class
