' Reads rows of the FINALIDADE table. The keyed constructor fills cdFinalidade and dsFinalidade
' only when the code is found. ConsultaF2 opens a lookup form whose rows are joined to emergency
' situations. ExisteFinalidade checks whether a code is present without loading it.
Imports System.Text
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsFinalidadeObjPadrao

#Region "Properties"

    Public Property cdFinalidade As Integer
    Public Property dsFinalidade As String

#End Region

#Region "Construtores"

    Public Sub New()

        cdFinalidade = 0
        dsFinalidade = String.Empty

    End Sub

    ''' <summary>
    ''' The parameter shares the property's name, so Me. is needed to reach the property.
    ''' cdFinalidade takes the argument's value only when a row is found and otherwise stays 0.
    ''' </summary>
    Public Sub New(cdFinalidade As Integer)

        ' Inicializando
        Me.cdFinalidade = 0
        dsFinalidade = String.Empty

        Using rs As New clsQuery

            With rs
                ' The cast returns the description as a varchar of at most 1000 characters.
                .Append("SELECT cast(DSFINALIDADE as varchar(1000)) as DSFINALIDADE" &
                        " FROM FINALIDADE" &
                        " WHERE CDFINALIDADE = {0}",
                        cdFinalidade)
                .QueryFlags = QueryFlagsEnum.ServerForwardOnly
                .Open()

                If rs.HasRecords Then
                    ' Verifica existência da linha
                    Me.cdFinalidade = cdFinalidade
                    dsFinalidade = .Field("DSFINALIDADE").AsString
                End If

            End With

        End Using

    End Sub

#End Region

#Region "Métodos"

    Public Sub ConsultaF2()

        Dim sb As New StringBuilder(CType(Nothing, String))
        Dim c As New clsConsultaF2 With {
            .TituloConsulta = "Finalidade (Objeto Padrão)",
            .NomeTabela = "Finalidade",
            .Retorno = "cdFinalidade dsFinalidade"
        }

        c.AdicionaCampoLista("CdFinalidade", "Código", 10, False)
        c.AdicionaCampoLista("NUMERO_LEI", "L.Sit.Eme.", 11, False)
        c.AdicionaCampoLista("DsFinalidade", "Descrição Abreviada", 100)

        ' The LEFT JOIN keeps finalidades that have no emergency situation, showing an empty
        ' NUMERO_LEI for them. Nothing picked in this lookup is stored back on the instance.
        sb.Append("SELECT CdFinalidade, SE.NUMERO_LEI, cast(DsFinalidade as varchar(300)) as DsFinalidade" &
                  " FROM Finalidade " &
                  " LEFT JOIN SITUACAO_EMERGENCIA SE ON SE.ID = FINALIDADE.ID_SITUACAO_EMERGENCIA " &
                  " ORDER BY DsFinalidade ")
        c.SQL = sb.ToString
        c.Largura = 9000
        c.ExecutaConsulta(clsConsultaF2.enuTipoConsultaF2.Form)

    End Sub

    Public Function ExisteFinalidade(pCdFinalidade As Integer) As Boolean

        ExisteFinalidade = clsSQL.ConsultaTemRegistros($"SELECT CDFINALIDADE FROM FINALIDADE WHERE CDFINALIDADE = {pCdFinalidade}")

    End Function

#End Region

End Class
