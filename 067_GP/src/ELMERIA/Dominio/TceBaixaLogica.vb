' Holds one TceBaixaLogica record: an identity ID, a layout-type reference, a competence date and
' two Boolean flags that are False until set.
Imports SU

Namespace GP.Dominio

    Public Class TceBaixaLogica
        <PrimaryKey()>
        <Identity()>
        Public Property ID As Integer

        Public Property FK_TIPO_LAYOUT As Integer

        Public Property DT_COMPETENCIA As Date

        Public Property IN_ENVIADO As Boolean

        Public Property IN_IMPLANTACAO As Boolean

    End Class

End Namespace
