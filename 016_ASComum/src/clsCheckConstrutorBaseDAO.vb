''' <summary>
''' Looks through the types the finder returns for clsBaseDAO subclasses and throws one exception
''' naming every class without a public parameterless constructor, which Activator.CreateInstance
''' needs elsewhere.
''' </summary>
Public Class clsCheckConstrutorBaseDAO

    Public Shared Sub Executar(pObjClasseFind As clsFindSubclasses)
        Dim strErros = New System.Text.StringBuilder
        For Each objTmp In pObjClasseFind.Find(Of clsBaseDAO)()
            If objTmp.GetConstructor(Type.EmptyTypes) Is Nothing Then
                strErros.AppendLine(objTmp.Name)
            End If
        Next

        If strErros.Length > 0 Then
            Throw New Exception("Classes herdadas da clsBaseDAO que precisam de construtor sem parâmetros:" + Environment.NewLine + strErros.ToString)
        End If

    End Sub

End Class
