' Lists update kinds; Indefinido comes first, so it is the default value 0.
Namespace FenreTec.Source.TCE2021.Enum

    Public Enum TipoAtualizacao

        Indefinido

        Inclusao

        Alteracao

        Exclusao

    End Enum

End Namespace
