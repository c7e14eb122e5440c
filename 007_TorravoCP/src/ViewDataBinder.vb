' Pushes values from a view model object onto the controls of a VB6-style form, driven by a table
' of bindings. Each binding pairs a control description such as txtNome.Text with a view model
' property name, optionally with a clsGridData. subAdicionarRelacionamento parses and stores a
' binding, and subAtualizar, given a property name, finds every control bound to it and either
' copies the value by late-bound CallByName or reloads the grid's data. Inicializar must receive
' the form and view model before subAtualizar runs.
Imports System.Text.RegularExpressions
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class ViewDataBinder

    Private Const NOME_CONTROLE As String = "nomeControle"
    Private Const NOME_ATRIBUTO_CONTROLE As String = "nomeAtributoControle"
    Private Const NOME_PROPRIEDADE_VIEWMODEL As String = "nomePropriedadeViewModel"

    Private Const OBJ_GRID_DATA As String = "objGridData"

    ''' <summary>
    ''' Binding table with one row per subAdicionarRelacionamento call; its columns are created in
    ''' Class_Initialize_VB6, which the constructor runs so rows can be inserted at once, and one
    ''' property may appear in many rows.
    ''' </summary>
    Private glfRelacionamentos As New clsContainer

    Private glfView As VB6Form
    Private glfViewModel As Object

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    Public Sub Class_Initialize_VB6()
        glfRelacionamentos.AddField(NOME_CONTROLE, enuContainerDataType.enuTypeString)
        glfRelacionamentos.AddField(NOME_ATRIBUTO_CONTROLE, enuContainerDataType.enuTypeString)
        glfRelacionamentos.AddField(NOME_PROPRIEDADE_VIEWMODEL, enuContainerDataType.enuTypeString)

        glfRelacionamentos.AddField(OBJ_GRID_DATA, enuContainerDataType.enuTypeObject)
    End Sub

    Public Sub Inicializar(parView As VB6Form, parViewModel As Object)
        glfView = parView
        glfViewModel = parViewModel
    End Sub

    ''' <summary>
    ''' Splits the description at its last dot: txtNome.Text gives control txtNome and attribute
    ''' Text, while a bare grdItens keeps the whole text as control and leaves the attribute column
    ''' unset, which subAtualizar treats as a grid binding.
    ''' </summary>
    Public Sub subAdicionarRelacionamento(parDescControlePropriedade As String, parNomePropViewModel As String, Optional parObjGridData As clsGridData = Nothing)
        Dim strNomeControle As String = ""
        Dim strNomePropriedadeControle As String = ""
        Dim objGridData As clsGridData = Nothing

        subSeparaPropriedadesDoNomeDoControle(parDescControlePropriedade, strNomeControle, strNomePropriedadeControle)

        glfRelacionamentos.Insert()
        If strNomePropriedadeControle <> "" Then
            glfRelacionamentos.FieldByName(NOME_CONTROLE).AsString = strNomeControle
            glfRelacionamentos.FieldByName(NOME_ATRIBUTO_CONTROLE).AsString = strNomePropriedadeControle
            glfRelacionamentos.FieldByName(NOME_PROPRIEDADE_VIEWMODEL).AsString = parNomePropViewModel
            glfRelacionamentos.FieldByName(OBJ_GRID_DATA).AsObject = parObjGridData
        Else
            glfRelacionamentos.FieldByName(NOME_CONTROLE).AsString = strNomeControle
            glfRelacionamentos.FieldByName(NOME_PROPRIEDADE_VIEWMODEL).AsString = parNomePropViewModel
            glfRelacionamentos.FieldByName(OBJ_GRID_DATA).AsObject = parObjGridData
        End If
    End Sub

    ''' <summary>
    ''' Returns at once when nothing is bound to the property; otherwise the matching rows are
    ''' copied into a separate container and walked there.
    ''' </summary>
    Public Sub subAtualizar(parNomePropriedadeViewModel As String)

        Dim cntControles As New clsContainer
        Dim objItem As Object = Nothing
        Dim strNomeControleItem As String = ""
        Dim objGridData As clsGridData

        If Not glfRelacionamentos.Locate(NOME_PROPRIEDADE_VIEWMODEL, parNomePropriedadeViewModel) Then
            Return
        End If

        cntControles.LoadFromContainer(glfRelacionamentos, "nomePropriedadeViewModel = '" & parNomePropriedadeViewModel & "'", False)

        cntControles.MoveFirst()

        While Not cntControles.EOF
            strNomeControleItem = CType(cntControles.FieldByName(NOME_CONTROLE).Value, String)
            ' A control name of me binds to the form itself.
            If LCase(Trim(strNomeControleItem)) = "me" Then
                objItem = glfView
            Else
                Dim partesNomeControle As String()
                Dim ocorrenciaControle As Short
                partesNomeControle = funExtrairPartesNomeControle(strNomeControleItem)
                ' When more than one form control shares the base name it is a control array, and
                ' the second part, such as 9 from txtValor(9), picks the element.
                ocorrenciaControle = funVerificaOcorrenciasControle(partesNomeControle(0))

                If ocorrenciaControle > 1 Then
                    objItem = glfView.Controls6(partesNomeControle(0)).Item(partesNomeControle(1))
                Else
                    ''# verifica se a integração eh de uma linha de uma grid #''
                    Dim resultadoRegex As Match = Regex.Match(strNomeControleItem, "\((\d+)\)") 'pega o conteudo dos parenteses
                    If resultadoRegex.Success Then
                        ' The number is padded to three digits, so txtValor(3) is looked up as
                        ' txtValor_003.
                        strNomeControleItem = strNomeControleItem.Replace(String.Format("({0})", resultadoRegex.Groups(1).Value), String.Format("_{0:000}", CInt(resultadoRegex.Groups(1).Value)))
                    End If

                    objItem = glfView.Controls6(strNomeControleItem)
                End If
            End If

            ' Only a SUGrid bound without an attribute gets its data reloaded; a grid bound with
            ' an attribute is set like any other control.
            If TypeOf objItem Is SUGrid And cntControles.FieldByName(NOME_ATRIBUTO_CONTROLE).Value = "" Then
                subAtualizarDadosGrid(CType(cntControles.FieldByName(NOME_PROPRIEDADE_VIEWMODEL).Value, String), cntControles.FieldByName(OBJ_GRID_DATA).Value)
            Else
                subAtualizarPropriedadesControles(objItem, CType(cntControles.FieldByName(NOME_ATRIBUTO_CONTROLE).Value, String), CType(cntControles.FieldByName(NOME_PROPRIEDADE_VIEWMODEL).Value, String))
            End If

            cntControles.MoveNext()
        End While

        On Error Resume Next
        objItem = Nothing
        cntControles = Nothing
    End Sub

    ''' <summary>
    ''' Reads the property as a clsContainer through CallByName; Nothing empties the grid's data,
    ''' anything else is loaded unfiltered, and MontaGrid redraws the grid in both cases.
    ''' </summary>
    Private Sub subAtualizarDadosGrid(parNomePropriedadeViewModel As String, parGrid As clsGridData)
        Dim cntDados As clsContainer
        cntDados = CallByName(glfViewModel, parNomePropriedadeViewModel, VbGet)
        If cntDados Is Nothing Then
            parGrid.Dados.DeleteAll()
        Else
            parGrid.Dados.LoadFromContainer(cntDados, "", False)
        End If
        parGrid.MontaGrid()
        cntDados = Nothing
    End Sub

    ''' <summary>
    ''' Example: a.b.c gives control a.b and property c, rebuilding the control name from every part
    ''' but the last; with no dot the property output keeps whatever the caller passed in.
    ''' </summary>
    Private Sub subSeparaPropriedadesDoNomeDoControle(parDescControlePropriedade As String, ByRef parNomeControle As String, ByRef parNomePropriedadeControle As String)
        Dim strPartesControle() As String
        Dim intI As Short
        Dim strNomeControle As String = ""

        strPartesControle = VB6Methods.Split6(parDescControlePropriedade, ".", -1, CompareMethod.Binary)

        If VB6ArrayMethods.UBound6(strPartesControle, 1) > 0 Then
            parNomePropriedadeControle = strPartesControle(VB6ArrayMethods.UBound6(strPartesControle, 1))

            For intI = 0 To VB6ArrayMethods.UBound6(strPartesControle, 1) - 1
                strNomeControle = strNomeControle & strPartesControle(intI)
                If intI < VB6ArrayMethods.UBound6(strPartesControle, 1) - 1 Then
                    strNomeControle = strNomeControle & "."
                End If

            Next
            parNomeControle = strNomeControle
        Else
            parNomeControle = parDescControlePropriedade
        End If
    End Sub

    ''' <summary>
    ''' Only the first attribute part and, if present, the second are used: Text sets the control's
    ''' Text to the value, while Item("Nome") becomes the parts Item and Nome and sets Item("Nome").
    ''' The view model value is read into a String first.
    ''' </summary>
    Private Sub subAtualizarPropriedadesControles(parControle As Object, parNomeAtributoControle As String, parNomePropriedadeViewModel As String)
        Dim strValor As String = ""
        Dim strAttributes As String()

        If funExtrairAtributosControle(parNomeAtributoControle, strAttributes) Then
            If VB6ArrayMethods.UBound6(strAttributes, 1) > 0 Then
                strValor = CallByName(glfViewModel, parNomePropriedadeViewModel, VbGet)
                CallByName(parControle, strAttributes(0), VbLet, strAttributes(1), strValor)
            Else
                strValor = CallByName(glfViewModel, parNomePropriedadeViewModel, VbGet)
                CallByName(parControle, strAttributes(0), VbLet, strValor)
            End If

            VB6ArrayMethods.Erase6(strAttributes)
        End If
    End Sub

    ''' <summary>
    ''' Counts form controls whose Name equals the base name exactly; subAtualizar treats a count
    ''' above 1 as a control array.
    ''' </summary>
    Private Function funVerificaOcorrenciasControle(parNomeControle As String) As Short
        Dim objControle As Object
        Dim intQtd As Short = 0
        For Each objControle In glfView.Controls6
            If objControle.Name = parNomeControle Then
                intQtd += 1
            End If
        Next

        Return intQtd
    End Function

    ' formatos possiveis de nomeamento de controles: nomeControle.nomePropriedade, nomeControle(9).nomePropriedade, Item_008.nomePropriedade
    Private Function funExtrairPartesNomeControle(parNomeControle As String) As String()
        Dim strAtributes As String()

        ' Dots are dropped first, so both txtValor(9) and txtValor.Item(9) end as txtValor 9 and
        ' split into txtValor and 9; a name without parentheses, such as Item_008, stays a single
        ' part.
        parNomeControle = Replace(Trim(parNomeControle), ".", "")
        parNomeControle = Replace(parNomeControle, "Item(", " ")
        parNomeControle = Replace(parNomeControle, "(", " ")
        parNomeControle = Replace(parNomeControle, ")", "")
        strAtributes = VB6Methods.Split6(parNomeControle, " ", -1, CompareMethod.Binary)

        Return strAtributes
    End Function

    ''' <summary>
    ''' Turns parentheses, quotes and spaces into commas before splitting, so Item("Nome") gives
    ''' Item,Nome. The result stays False, the Boolean default, when the split has no parts or an
    ''' error number is pending, which is then cleared.
    ''' </summary>
    Private Function funExtrairAtributosControle(parNomeAtributoControle As String, ByRef parOutAtributos() As String) As Boolean
        Dim strNomeAtributo As String

        strNomeAtributo = Trim(parNomeAtributoControle)

        strNomeAtributo = Replace(strNomeAtributo, "(", " ")
        strNomeAtributo = Replace(strNomeAtributo, ")", "")
        strNomeAtributo = Replace(strNomeAtributo, """", "")
        strNomeAtributo = Replace(strNomeAtributo, " ", ",")

        parOutAtributos = VB6Methods.Split6(strNomeAtributo, ",", -1, CompareMethod.Binary)
        If VB6ArrayMethods.UBound6(parOutAtributos, 1) < 0 Then
            '** está vazio o nome do atributo
        ElseIf Err.Number <> 0 Then
            Err.Clear()
        Else
            funExtrairAtributosControle = True
        End If
    End Function

End Class
