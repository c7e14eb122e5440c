' Builds a breadcrumb path for an eSocial diagnostic record out of the rows of
' ESOCIAL_DIAGNOSTICO. Carregar must run first: it copies one diagnostic type's rows into an
' in-memory array. GetToasterByID then finds the record by ID and joins the descriptions of its
' functionality, group and subgroup header rows. Header rows are found by private linear scans
' that treat zero codes below a level as marking that level's header.
Imports VBLibrary
Imports SULibrary

Public Class clsBreadcrumbService

    ''' <summary>
    ''' One row of ESOCIAL_DIAGNOSTICO; zero in a code means that level does not apply to the row.
    ''' </summary>
    Friend Structure ItemToaster
        Dim IdRegistro As Int16
        Dim CdFuncionalidade As Int16
        Dim CdGrupo As Int16
        Dim CdSubGrupo As Int16
        Dim CdCampo As Int16
        Dim Descricao As String
    End Structure
    ''' <summary>
    ''' Always holds one spare empty slot at the end, so valid entries run from 0 to UBound - 1 and
    ''' every scan stops there.
    ''' </summary>
    Private arrItens() As ItemToaster

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Appends rather than replaces, so calling it again with another type adds those rows to the
    ''' ones already loaded; if the query fails, the array is left as it was.
    ''' </summary>
    Public Sub Carregar(TipoDiagnostico As Int16)
        Dim rs As DAORecordset

        If Not supCreateRecordset(" SELECT * FROM ESOCIAL_DIAGNOSTICO WHERE TP_DIAGNOSTICO = " & TipoDiagnostico, 0, Nothing, glbDataBaseODBC, dbOpenStatic, glbPlataforma, rs) Then
            Exit Sub
        End If

        Do While Not rs.EOF
            ' Fills the spare slot, then grows the array by one so that a new spare slot follows.
            arrItens(UBound(arrItens)).IdRegistro = CShort(rs.Item("ID").Value)
            arrItens(UBound(arrItens)).CdFuncionalidade = CShort(rs.Item("CD_FUNCIONALIDADE").Value)
            arrItens(UBound(arrItens)).CdGrupo = CShort(rs.Item("CD_GRUPO").Value)
            arrItens(UBound(arrItens)).CdSubGrupo = CShort(rs.Item("CD_SUBGRUPO").Value)
            arrItens(UBound(arrItens)).CdCampo = CShort(rs.Item("CD_CAMPO").Value)
            arrItens(UBound(arrItens)).Descricao = CStr(rs.Item("NM_CAMPO").Value)
            ReDim Preserve arrItens(UBound(arrItens) + 1)
            rs.MoveNext()
        Loop
    End Sub

    Private Sub Class_Initialize_VB6()
        ReDim arrItens(0)
    End Sub

    ''' <summary>
    ''' With functionality 3, group 2 and subgroup 0, the path is the functionality 3 header
    ''' description, the separator, then the group 2 header description.
    ''' </summary>
    Public Function GetToasterByID(ID As Int16, Optional Separador As String = " » ") As String
        Dim itemPai As ItemToaster
        Dim itemOpcao As ItemToaster

        Dim strCaminho As String = ""
        itemPai = GetItemToasterByID(ID)
        ' A failed lookup returns a default item whose IdRegistro is 0, so a mismatch means the ID
        ' was not loaded.
        If itemPai.IdRegistro <> ID Then
            GetToasterByID = " - Não disponível - "
            Exit Function
        End If
        If itemPai.CdFuncionalidade > 0 Then
            itemOpcao = GetItemToasterByFuncionalidade(itemPai.CdFuncionalidade)
            strCaminho = strCaminho & itemOpcao.Descricao & Separador
        End If
        If itemPai.CdGrupo > 0 Then
            itemOpcao = GetItemToasterByGrupo(itemPai.CdFuncionalidade, itemPai.CdGrupo)
            strCaminho = strCaminho & itemOpcao.Descricao & Separador
        End If
        If itemPai.CdSubGrupo > 0 Then
            itemOpcao = GetItemToasterBySubGrupo(itemPai.CdFuncionalidade, itemPai.CdGrupo, itemPai.CdSubGrupo)
            strCaminho = strCaminho & itemOpcao.Descricao & Separador
        End If
        ' Each level appends its separator, so the last one is trimmed here.
        strCaminho = Left(strCaminho, Len(strCaminho) - Len(Separador))
        GetToasterByID = strCaminho
    End Function

    Private Function GetItemToasterByID(ID As Int16) As ItemToaster
        Dim pos As Int16

        For pos = 0 To UBound(arrItens) - 1
            If arrItens(pos).IdRegistro = ID Then
                GetItemToasterByID = arrItens(pos)
                Exit Function
            End If
        Next
    End Function

    Private Function GetItemToasterByFuncionalidade(Funcionalidade As Int16) As ItemToaster
        Dim pos As Int16

        For pos = 0 To UBound(arrItens) - 1
            ' The header of a functionality is the first row with that code and zero group,
            ' subgroup and field; if none exists, the default item adds an empty description to
            ' the path.
            If arrItens(pos).CdFuncionalidade = Funcionalidade And arrItens(pos).CdGrupo = 0 And arrItens(pos).CdSubGrupo = 0 And arrItens(pos).CdCampo = 0 Then
                GetItemToasterByFuncionalidade = arrItens(pos)
                Exit Function
            End If
        Next
    End Function

    Private Function GetItemToasterByGrupo(Funcionalidade As Int16, Grupo As Int16) As ItemToaster
        Dim pos As Int16

        For pos = 0 To UBound(arrItens) - 1
            If arrItens(pos).CdFuncionalidade = Funcionalidade And arrItens(pos).CdGrupo = Grupo And arrItens(pos).CdSubGrupo = 0 And arrItens(pos).CdCampo = 0 Then
                GetItemToasterByGrupo = arrItens(pos)
                Exit Function
            End If
        Next
    End Function

    Private Function GetItemToasterBySubGrupo(Funcionalidade As Int16, Grupo As Int16, SubGrupo As Int16) As ItemToaster
        Dim pos As Int16

        For pos = 0 To UBound(arrItens) - 1
            If arrItens(pos).CdFuncionalidade = Funcionalidade And arrItens(pos).CdGrupo = Grupo And arrItens(pos).CdSubGrupo = SubGrupo And arrItens(pos).CdCampo = 0 Then
                GetItemToasterBySubGrupo = arrItens(pos)
                Exit Function
            End If
        Next
    End Function

End Class
