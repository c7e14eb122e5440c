' Caches reflection metadata for each DAO type. On the first request for a type, it reads the
' table name and scans public properties for AttributeCampoGravaExclui and AttributeHash. From
' those it builds field lists for query, insert, update and hash, records the single PK property
' and prepares an INSERT prefix. Later requests for the same runtime type return the cached entry
' from a shared dictionary.
Imports System.Reflection

Public Class clsInfoStatic_BaseDAO

    Public Class clsCampo
        Public Nome As String
        Public PI As PropertyInfo
    End Class

    Private CampoID As PropertyInfo

    Public NomeTabela As String
    Public LstCampos_Hash As New List(Of clsCampo)
    Public LstCampos_Insert As New List(Of clsCampo)
    Public LstCampos_Update As New List(Of clsCampo)
    Public LstCampos_Consulta As New List(Of clsCampo)

    Public SQLGrava_Prefix As String '! Executar MontaSQLInsert() para ter o valor desta variável!

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Keyed by runtime type and shared across all callers; entries are never removed.
    ''' </summary>
    Public Shared LstInfoTabelas As New Dictionary(Of Type, clsInfoStatic_BaseDAO)

    Public Shared Function ObterInfoStatic(pObject As Object) As clsInfoStatic_BaseDAO
        ' Obtém das propriedades estáticas. 
        ' Em uma classe já utilizada é somente retornado as informações da propriedade estática
        ' Na primeira utilização da classe é carregada a Propriedade estática e retornada do conteúdo da mesma

        Dim objType = pObject.GetType()

        Dim objRet As clsInfoStatic_BaseDAO

        ' CargaInicial throws on a missing or repeated PK before Add, so a failing type is not
        ' cached and is rebuilt on the next call.
        If Not LstInfoTabelas.TryGetValue(objType, objRet) Then
            objRet = New clsInfoStatic_BaseDAO
            objRet.CargaInicial(pObject)
            LstInfoTabelas.Add(objType, objRet)
        End If

        Return objRet
    End Function

    Public Function GetNomeCampoID() As String
        ' CampoID is always set once CargaInicial returns without throwing.
        Return CampoID.Name
    End Function

    Public Function GetValorCampoID(pObject As Object) As String
        Return CampoID.GetValue(pObject, Nothing).ToString
    End Function


    Private Sub IncCampoByProp(ByRef lst As List(Of clsCampo), PI As PropertyInfo)
        Dim objTmp = New clsCampo
        objTmp.Nome = PI.Name
        objTmp.PI = PI
        lst.Add(objTmp)
    End Sub

    Private Sub CargaInicial(pObject As Object)
        Dim objAttCampo As AttributeCampoGravaExclui
        Dim objTmpAtt As AttributeHash

        'Pega o nome da tabela
        Me.NomeTabela = DirectCast(pObject, clsBaseDAO).NomeTabela


        For Each objTmp In pObject.GetType.GetProperties

            With objTmp
                ' Inherited attributes count, and only the first attribute instance found is used.
                Dim objAtributos = .GetCustomAttributes(GetType(AttributeCampoGravaExclui), True)
                If objAtributos.Length > 0 Then
                    objAttCampo = DirectCast(objAtributos(0), AttributeCampoGravaExclui)
                    'Atributo do campo
                    IncCampoByProp(Me.LstCampos_Consulta, objTmp)

                    ' Every attributed field is queryable, Grava adds it to inserts, and
                    ' IgnoraUpdate keeps it out of updates. For example, Grava=True with
                    ' IgnoraUpdate=True puts the field in the query and insert lists only.
                    If objAttCampo.Grava Then
                        IncCampoByProp(Me.LstCampos_Insert, objTmp)

                        If Not objAttCampo.IgnoraUpdate Then
                            IncCampoByProp(Me.LstCampos_Update, objTmp)
                        End If
                    End If

                    If objAttCampo.PK Then
                        If Me.CampoID IsNot Nothing Then Throw New Exception("Campo PK repetido")
                        CampoID = objTmp
                    End If
                End If

                ' Hash marking is independent of the other attribute, so a property can be hashed
                ' without being saved.
                objAtributos = .GetCustomAttributes(GetType(AttributeHash), True)
                If objAtributos.Length > 0 Then
                    objTmpAtt = DirectCast(objAtributos(0), AttributeHash)
                    IncCampoByProp(Me.LstCampos_Hash, objTmp)
                End If
            End With
        Next

        'Ver o nome da chave primária
        If Me.CampoID Is Nothing Then Throw New Exception("Não foi possível encontrar o campo ID da classe " + pObject.GetType.ToString)

        Me.MontaSQLInsert()
        Exit Sub
    End Sub

    Private Sub MontaSQLInsert()

        Dim strCampos As String = String.Empty
        For Each objTmp In Me.LstCampos_Insert
            strCampos += "," + objTmp.Nome
        Next
        ' Each name gets a leading comma, so for fields A and B the text is ",A,B" before this
        ' call.
        clsString.DelFirstChar(strCampos)

        Me.SQLGrava_Prefix = String.Format("INSERT INTO {0} ({1}) VALUES ", NomeTabela, strCampos)

    End Sub


End Class
