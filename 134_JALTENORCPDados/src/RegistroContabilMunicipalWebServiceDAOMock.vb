' Stands in for the municipal accounting-record web-service DAO by returning hard-coded sample
' rows instead of querying a database. Every Obter method ignores its EventoEsfinge, DAODatabase
' or id arguments and builds a new object or one-element list on each call, so results never vary
' between calls and callers may modify them freely. The bank codes line up across methods (bank
' and agency 12, account 12 or "12"), so code that matches accounts, balances and reconciliations
' finds a match. Dispose holds nothing to release.
Imports JALTENOR.CP.Dominio

''' <summary>
''' Has no fields, so instances carry no state between calls, and any number can be created, as
''' DaoFactory does on each property read.
''' </summary>
Public Class RegistroContabilMunicipalWebServiceDAOMock
    Implements IRegistroContabilMunicipalWebServiceDAO

    ''' <summary>
    ''' Only suppresses finalization. The class owns no disposable members, so there is nothing else
    ''' to release, and calling Dispose more than once does no harm.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' Returns a single account regardless of parAssunto or parDataBaseMvto. With bank, agency and
    ''' account all 12, it matches the row from ObterDadosSaldoBancario on those three codes.
    ''' </summary>
    Public Function ObterDadosContaBancaria(parAssunto As EventoEsfinge, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ContaBancariaDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosContaBancaria
        ' Each call builds a new list, so a caller that adds to or clears the result does not
        ' change what later calls return.
        Return New List(Of ContaBancariaDTO) From {New ContaBancariaDTO With {
            .CODIGO_AGENCIA_BANCARIA = 12,
            .CODIGO_BANCO = 12,
            .CODIGO_CONTA_BANCARIA = 12,
            .NOME_CONTA = "conta-caixa"
        }}
    End Function

    ''' <summary>
    ''' Returns one debt record, independent of the event and the PPA database handle. The contract
    ''' and authorized values are equal (1009.79 and 1009.79), so any comparison of the two sees
    ''' them as equal rather than one exceeding the other. Dates are given as yyyy-MM-dd text.
    ''' </summary>
    Public Function ObterDadosDivida(parAssunto As EventoEsfinge, parDataBasePPA As VBLibrary.DAODatabase) As List(Of DividaDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosDivida
        ' TIPO_DIVIDA is the literal 1 and NUMERO_CNPJ_CPF_CONTRATADO is an 11-digit sample;
        ' neither is looked up from parAssunto.
        Return New List(Of DividaDTO) From {New DividaDTO With {
            .DATA_CONTRATO = "2020-01-01",
            .DATA_LEI_AUTORIZATIVA = "2020-01-01",
            .DESCRICAO_EMENTA = "Objetivo Exemplo",
            .NUMERO_CNPJ_CPF_CONTRATADO = "12345678901",
            .NUMERO_CONTRATO = "1235/895",
            .NUMERO_LEI_AUTORIZADORA = "AC1052",
            .TIPO_DIVIDA = 1,
            .VALOR_AUTORIZADO = 1009.79,
            .VALOR_CONTRATO = 1009.79
        }}
    End Function

    ''' <summary>
    ''' Ignores parIdArquivoAnexado, so every id, including zero or one that has no attachment,
    ''' yields the same document. ARQUIVO is built with UTF8.GetBytes over a fixed string literal,
    ''' so each call allocates a new byte array with the same length and content. NOME_ARQUIVO is
    ''' always exemplo.pdf.
    ''' </summary>
    Public Function ObterDadosDocumentoDivida(parIdArquivoAnexado As Integer, parDataBasePPA As VBLibrary.DAODatabase) As DocumentoDividaDTO Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosDocumentoDivida
        Return New DocumentoDividaDTO With {
            .ARQUIVO = Text.Encoding.UTF8.GetBytes("JVBERi0xLjMKJcTl8uXrp/Og0MTGCjQgMCBvYmoKPDwgL0xlbmd0aCA1IDAgUiAvRmlsdGVyIC9GbGF0ZURlY29kZSA+PgpzdHJlYW0KeAF9zksKwkAMBuC9p/hbXdhNmnmZma3iAQoBDzDoQmihzv2hL0G6kSySQP6PjOgwIsEzBcfsEETIJkiy5C74PPHAgPZWDHIBr1XyHGGyftuXQQzFCAmRfDrkHledD3jxNCNssW/THq2qhYG+cK7qY1U30Dfuur6ydw0zRRbZ0//A0w/rJjCJLi4KZW5kc3RyZWFtCmVuZG9iago1IDAgb2JqCjEzNwplbmRvYmoKMiAwIG9iago8PCAvVHlwZSAvUGFnZSAvUGFyZW50IDMgMCBSIC9SZXNvdXJjZXMgNiAwIFIgL0NvbnRlbnRzIDQgMCBSIC9NZWRpYUJveCBbMCAwIDU5NS4yOSA4NDEuODldCi9Sb3RhdGUgMCA+PgplbmRvYmoKNiAwIG9iago8PCAvUHJvY1NldCBbIC9QREYgL1RleHQgXSAvQ29sb3JTcGFjZSA8PCAvQ3MxIDcgMCBSID4+IC9Gb250IDw8IC9UVDIgOSAwIFIKPj4gPj4KZW5kb2JqCjEwIDAgb2JqCjw8IC9MZW5ndGggMTEgMCBSIC9OIDMgL0FsdGVybmF0ZSAvRGV2aWNlUkdCIC9GaWx0ZXIgL0ZsYXRlRGVjb2RlID4+CnN0cmVhbQp4AZ2Wd1RT2RaHz703vdASIiAl9Bp6CSDSO0gVBFGJSYBQAoaEJnZEBUYUESlWZFTAAUeHImNFFAuDgmLXCfIQUMbBUURF5d2MawnvrTXz3pr9x1nf2ee319ln733XugBQ/IIEwnRYAYA0oVgU7uvBXBITy8T3AhgQAQ5YAcDhZmYER/hEAtT8vT2ZmahIxrP27i6AZLvbLL9QJnPW/3+RIjdDJAYACkXVNjx+JhflApRTs8UZMv8EyvSVKTKGMTIWoQmirCLjxK9s9qfmK7vJmJcm5KEaWc4ZvDSejLtQ3pol4aOMBKFcmCXgZ6N8B2W9VEmaAOX3KNPT+JxMADAUmV/M5yahbIkyRRQZ7onyAgAIlMQ5vHIOi/k5aJ4AeKZn5IoEiUliphHXmGnl6Mhm+vGzU/liMSuUw03hiHhMz/S0DI4wF4Cvb5ZFASVZbZloke2tHO3tWdbmaPm/2d8eflP9Pch6+1XxJuzPnkGMnlnfbOysL70WAPYkWpsds76VVQC0bQZA5eGsT+8gAPIFALTenPMehmxeksTiDCcLi+zsbHMBn2suK+g3+5+Cb8q/hjn3mcvu+1Y7phc/gSNJFTNlReWmp6ZLRMzMDA6Xz2T99xD/48A5ac3Jwyycn8AX8YXoVVHolAmEiWi7hTyBWJAuZAqEf9Xhfxg2JwcZfp1rFGh1XwB9hTlQuEkHyG89AEMjAyRuP3oCfetbEDEKyL68aK2Rr3OPMnr+5/ofC1yKbuFMQSJT5vYMj2RyJaIsGaPfhGzBAhKQB3SgCjSBLjACLGANHIAzcAPeIACEgEgQA5YDLkgCaUAEskE+2AAKQTHYAXaDanAA1IF60AROgjZwBlwEV8ANcAsMgEdACobBSzAB3oFpCILwEBWiQaqQFqQPmULWEBtaCHlDQVA4FAPFQ4mQEJJA+dAmqBgqg6qhQ1A99CN0GroIXYP6oAfQIDQG/QF9hBGYAtNhDdgAtoDZsDscCEfCy+BEeBWcBxfA2+FKuBY+DrfCF+Eb8AAshV/CkwhAyAgD0UZYCBvxREKQWCQBESFrkSKkAqlFmpAOpBu5jUiRceQDBoehYZgYFsYZ44dZjOFiVmHWYkow1ZhjmFZMF+Y2ZhAzgfmCpWLVsaZYJ6w/dgk2EZuNLcRWYI9gW7CXsQPYYew7HA7HwBniHHB+uBhcMm41rgS3D9eMu4Drww3hJvF4vCreFO+CD8Fz8GJ8Ib4Kfxx/Ht+PH8a/J5AJWgRrgg8hliAkbCRUEBoI5wj9hBHCNFGBqE90IoYQecRcYimxjthBvEkcJk6TFEmGJBdSJCmZtIFUSWoiXSY9Jr0hk8k6ZEdyGFlAXk+uJJ8gXyUPkj9QlCgmFE9KHEVC2U45SrlAeUB5Q6VSDahu1FiqmLqdWk+9RH1KfS9HkzOX85fjya2Tq5FrleuXeyVPlNeXd5dfLp8nXyF/Sv6m/LgCUcFAwVOBo7BWoUbhtMI9hUlFmqKVYohimmKJYoPiNcVRJbySgZK3Ek+pQOmw0iWlIRpC06V50ri0TbQ62mXaMB1HN6T705PpxfQf6L30CWUlZVvlKOUc5Rrls8pSBsIwYPgzUhmljJOMu4yP8zTmuc/jz9s2r2le/7wplfkqbip8lSKVZpUBlY+qTFVv1RTVnaptqk/UMGomamFq2Wr71S6rjc+nz3eez51fNP/k/IfqsLqJerj6avXD6j3qkxqaGr4aSelleNorVGpc0xjUZmm6ayZrlmuc0x7RoWgu1BFrlWue1XjCVme7MVGYls4s5oa2u7act0T6k3as9rWOos1hno06zzhNdki5bN0G3XLdTd0JPSy9YL1+vUe+hPlGfrZ+kv0e/W3/KwNAg2mCLQZvBqKGKob9hnmGj4WMjqpGr0SqjWqM7xjhjtnGK8T7jWyawiZ1JkkmNyU1T2NTeVGC6z7TPDGvmaCY0qzW7x6Kw3FlZrEbWoDnDPMh8o3mb+SsLPYtYi50W3RZfLO0sUy3rLB9ZKVkFWG206rD6w9rEmmtdY33HhmrjY7POpt3mta2pLd92v+19O5pdsN0Wu067z/YO9iL7JvsxBz2HeIe9DvfYdHYou4R91RHr6OG4zvGM4wcneyex00mn351ZzinODc6jCwwX8BfULRhy0XHhuBxykS5kLoxfeHCh1FXbleNa6/rMTdeN53bEbcTd2D3Z/bj7Kw9LD5FHi8eUp5PnGs8LXoiXr1eRV6+3kvdi72rvpz46Pok+jT4Tvna+q30v+GH9Av12+t3z1/Dn+tf7TwQ4BKwJ6AqkBEYEVgc+CzIJEgV1BMPBAcG7gh8v0l8kXNQWAkL8Q3aFPAk1DF0V+nMYLiw0rCbsebhVeH54dwQtYkVEQ8S7SI/I0shHi40WSxZ3RslHxUXVR01Fe0WXRUuXWCxZs+RGjFqMIKY9Fh8bFXskdnKp99LdS4fj7OIK4+4uM1yWs+zacrXlqcvPrpBfwVlxKh4bHx3fEP+JE8Kp5Uyu9F+5d+UE15O7h/uS58Yr543xXfhl/JEEl4SyhNFEl8RdiWNJrkkVSeMCT0G14HWyX/KB5KmUkJSjKTOp0anNaYS0+LTTQiVhirArXTM9J70vwzSjMEO6ymnV7lUTokDRkUwoc1lmu5iO/kz1SIwkmyWDWQuzarLeZ0dln8pRzBHm9OSa5G7LHcnzyft+NWY1d3Vnvnb+hvzBNe5rDq2F1q5c27lOd13BuuH1vuuPbSBtSNnwy0bLjWUb326K3tRRoFGwvmBos+/mxkK5QlHhvS3OWw5sxWwVbO3dZrOtatuXIl7R9WLL4oriTyXckuvfWX1X+d3M9oTtvaX2pft34HYId9zd6brzWJliWV7Z0K7gXa3lzPKi8re7V+y+VmFbcWAPaY9kj7QyqLK9Sq9qR9Wn6qTqgRqPmua96nu37Z3ax9vXv99tf9MBjQPFBz4eFBy8f8j3UGutQW3FYdzhrMPP66Lqur9nf19/RO1I8ZHPR4VHpcfCj3XVO9TXN6g3lDbCjZLGseNxx2/94PVDexOr6VAzo7n4BDghOfHix/gf754MPNl5in2q6Sf9n/a20FqKWqHW3NaJtqQ2aXtMe9/pgNOdHc4dLT+b/3z0jPaZmrPKZ0vPkc4VnJs5n3d+8kLGhfGLiReHOld0Prq05NKdrrCu3suBl69e8blyqdu9+/xVl6tnrjldO32dfb3thv2N1h67npZf7H5p6bXvbb3pcLP9luOtjr4Ffef6Xfsv3va6feWO/50bA4sG+u4uvnv/Xtw96X3e/dEHqQ9eP8x6OP1o/WPs46InCk8qnqo/rf3V+Ndmqb307KDXYM+ziGePhrhDL/+V+a9PwwXPqc8rRrRG6ketR8+M+YzderH0xfDLjJfT44W/Kf6295XRq59+d/u9Z2LJxPBr0euZP0reqL45+tb2bedk6OTTd2nvpqeK3qu+P/aB/aH7Y/THkensT/hPlZ+NP3d8CfzyeCZtZubf94Tz+wplbmRzdHJlYW0KZW5kb2JqCjExIDAgb2JqCjI2MTIKZW5kb2JqCjcgMCBvYmoKWyAvSUNDQmFzZWQgMTAgMCBSIF0KZW5kb2JqCjMgMCBvYmoKPDwgL1R5cGUgL1BhZ2VzIC9NZWRpYUJveCBbMCAwIDYxMiA3OTJdIC9Db3VudCAxIC9LaWRzIFsgMiAwIFIgXSA+PgplbmRvYmoKMTIgMCBvYmoKPDwgL1R5cGUgL0NhdGFsb2cgL1BhZ2VzIDMgMCBSID4+CmVuZG9iago5IDAgb2JqCjw8IC9UeXBlIC9Gb250IC9TdWJ0eXBlIC9UcnVlVHlwZSAvQmFzZUZvbnQgL0xVS0xFUitDYWxpYnJpIC9Gb250RGVzY3JpcHRvcgoxMyAwIFIgL1RvVW5pY29kZSAxNCAwIFIgL0ZpcnN0Q2hhciAzMyAvTGFzdENoYXIgMzYgL1dpZHRocyBbIDQ4NyA0ODggNDU5CjIyNiBdID4+CmVuZG9iagoxNCAwIG9iago8PCAvTGVuZ3RoIDE1IDAgUiAvRmlsdGVyIC9GbGF0ZURlY29kZSA+PgpzdHJlYW0KeAFdUEFqwzAQvOsVe0wPQbLjHApCUFICPiQtdfsAW1obQS0JWT74910paQo9zGFmd0aj5af2tXU2AX+PXneYYLTORFz8GjXCgJN1rKrBWJ3urGh67gPjZO62JeHcutGDlAyAf5BlSXGD3YvxAz5l7S0ajNZNsPs6dUXp1hC+cUaXQDClwOBIcZc+XPsZgRfrvjU0t2nbk+tv43MLCNSIHNWtkvYGl9BrjL2bkEkhlDyfFUNn/o2am2EY75t1pWSGEMdGMVnXRAlCNMdMD0QJND1k2hAlCCGeS/hvTH4n3+PRX68xUvVytPKr3NY6fNw1+JDbFfwA+iZ5PAplbmRzdHJlYW0KZW5kb2JqCjE1IDAgb2JqCjI1MAplbmRvYmoKMTMgMCBvYmoKPDwgL1R5cGUgL0ZvbnREZXNjcmlwdG9yIC9Gb250TmFtZSAvTFVLTEVSK0NhbGlicmkgL0ZsYWdzIDQgL0ZvbnRCQm94IFstNTAzIC0zMDcgMTI0MCAxMDI2XQovSXRhbGljQW5nbGUgMCAvQXNjZW50IDk1MiAvRGVzY2VudCAtMjY5IC9DYXBIZWlnaHQgODQ2IC9TdGVtViAwIC9YSGVpZ2h0CjYzNSAvTWF4V2lkdGggMTMyOCAvRm9udEZpbGUyIDE2IDAgUiA+PgplbmRvYmoKMTYgMCBvYmoKPDwgL0xlbmd0aCAxNyAwIFIgL0xlbmd0aDEgMTA5NiAvRmlsdGVyIC9GbGF0ZURlY29kZSA+PgpzdHJlYW0KeAFdUk1sE0cUfruzP+N/748TJ7Gd7DrOD5QAXscp2A0qAYU0JKQJDVUhqhxnwQ620wS3DShqEaq49F/kwAnBnV4qVarEEQ4VQqrKBYn2XFUqvVTqxcamb3adCzvaee9738ybN9+8+tbHNlC4DgSgWC18BM7HVdAMXKpcvdjBtwH470p2Yc3F8BJttoSBDp9BO1iq1rc7+H20emWjuMd/hdhfLWx38sMfiAdqhartrhdGGLZT6UPFjU/srXLtErr1EguUa5dxrm1cu1axr6BXKrB51ba9dXu7frSGYMuu4q61MTfX3hwE4NAXuQEIw0OQgUd7EG52eAFZxkv8t/roL2sfhvL/QQ91yAd/7zxhzm9fP55uNlpfel7QLEIPZnA/3CffaT0H8N5tNhp3PS+cTB3SMaLAjv8VgPwF98kPME3+hBAy7pmoBUigIjZAwMGj+qwWgDqOnzidOwUiQPsKeSoGkZPhCMzBPG5XDMX59SAvy7qUNMf48eGhrGWlJ/nxzFDSDPJOLJOdmCRWOsETXOlGJnmGOfL05QfkTEviP0seW7bERG9ID0giH4uqB/Kp8NL5VH4sLhNZIiKVRyaOm7OVk+ZzWYlHuuIqpWq8KxJX5NbvYrDxrxhsTgmV5i6RcheODZLbXsoLkvRzItqzL2fMLIe0sODTwkoXlVXFP3LiQutmJMZyxCIRN1drjilyH1XawXu+AZBi1Rrm0LiSyVoGlhtxAsprLtkRvAHautU9OtrNX6QBKoo4tSXuRxrwCIIH/XmeowGvMK32qbR/WLgx3E/VPl3tU2h73ROOaWpvWG4fpkofq2D61T+kKBowg8DVSxjPuHq5wo5JHSw5BaHqTOmInpBIcerTeytvb5zLdfsE6qdBa2HznTdXpgbTi+VaadHKlb8/u//cXF6TBJ5IPtl38MTK0exCpje9tF5bX7K4y+e/Kaa7Bsxoqh8Vls2RZGJiwZqYzx22Js9unnn38+UDoZ5+zadENTWmeWLJePzQ8VR2Pp+23lraZNWHXjXIM9TP7FRvKHtvrhisP9hNmIDkmaPMLtWNnqip0/bunnLkC0e3R1pMoc071C+LouynwipVYprmPhX2Jocd63apBNjdp9+bPX1ycf9UoVJe3Sr/D1gQufwKZW5kc3RyZWFtCmVuZG9iagoxNyAwIG9iago4NTcKZW5kb2JqCjE4IDAgb2JqCihNYWMgT1MgWCAxMC4xMy42IFF1YXJ0eiBQREZDb250ZXh0KQplbmRvYmoKMTkgMCBvYmoKKEQ6MjAyMTAxMjUxNzI2MzRaMDAnMDAnKQplbmRvYmoKMSAwIG9iago8PCAvUHJvZHVjZXIgMTggMCBSIC9DcmVhdGlvbkRhdGUgMTkgMCBSIC9Nb2REYXRlIDE5IDAgUiA+PgplbmRvYmoKeHJlZgowIDIwCjAwMDAwMDAwMDAgNjU1MzUgZiAKMDAwMDAwNTE3OCAwMDAwMCBuIAowMDAwMDAwMjUyIDAwMDAwIG4gCjAwMDAwMDMyNDEgMDAwMDAgbiAKMDAwMDAwMDAyMiAwMDAwMCBuIAowMDAwMDAwMjMzIDAwMDAwIG4gCjAwMDAwMDAzNzIgMDAwMDAgbiAKMDAwMDAwMzIwNSAwMDAwMCBuIAowMDAwMDAwMDAwIDAwMDAwIG4gCjAwMDAwMDMzNzQgMDAwMDAgbiAKMDAwMDAwMDQ2OSAwMDAwMCBuIAowMDAwMDAzMTg0IDAwMDAwIG4gCjAwMDAwMDMzMjQgMDAwMDAgbiAKMDAwMDAwMzg5NCAwMDAwMCBuIAowMDAwMDAzNTQ4IDAwMDAwIG4gCjAwMDAwMDM4NzQgMDAwMDAgbiAKMDAwMDAwNDExNiAwMDAwMCBuIAowMDAwMDA1MDYzIDAwMDAwIG4gCjAwMDAwMDUwODMgMDAwMDAgbiAKMDAwMDAwNTEzNiAwMDAwMCBuIAp0cmFpbGVyCjw8IC9TaXplIDIwIC9Sb290IDEyIDAgUiAvSW5mbyAxIDAgUiAvSUQgWyA8ZDA5NmMzYzQxMDBlYzI2NTEyNjZlN2RkOTNhNDVjYTY+CjxkMDk2YzNjNDEwMGVjMjY1MTI2NmU3ZGQ5M2E0NWNhNj4gXSA+PgpzdGFydHhyZWYKNTI1MwolJUVPRgo="),
            .NOME_ARQUIVO = "exemplo.pdf"
        }
    End Function

    ''' <summary>
    ''' Returns one LancamentoContabilPlanoUnicoDTO whatever the event. CODIGO_CONTA_CONTABIL,
    ''' CONTA_CORRENTE_CONTABIL and NUMERO_CONTROLE all carry the same text 1235/895, so a test
    ''' cannot tell these fields apart by value.
    ''' </summary>
    Public Function ObterDadosLancamentoContabilPlanoUnico(parAssunto As EventoEsfinge, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of LancamentoContabilPlanoUnicoDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosLancamentoContabilPlanoUnico
        ' The flag fields hold single letters exactly as written: P, and lowercase s for
        ' INDICATIVO_ESTORNO_LANCAMENTO. A case-sensitive comparison against an uppercase letter
        ' would not match the s.
        Return New List(Of LancamentoContabilPlanoUnicoDTO) From {New LancamentoContabilPlanoUnicoDTO With {
            .ATRIBUTO_SUPERAVIT_FINANCEIRO = "P",
            .CODIGO_CONTA_CONTABIL = "1235/895",
            .CONTA_CORRENTE_CONTABIL = "1235/895",
            .DATA_LANCAMENTO = "2020-01-01",
            .HISTORICO_LANCAMENTO = "Objetivo Exemplo",
            .INDICATIVO_ESTORNO_LANCAMENTO = "s",
            .NUMERO_CONTROLE = "1235/895",
            .NUMERO_SEQUENCIAL = 12,
            .TIPO_LANCAMENTO = 1,
            .TIPO_MOVIMENTO_CONTABIL = 1,
            .VALOR_LANCAMENTO = 1009.79
        }}
    End Function

    ''' <summary>
    ''' Returns one row with the applied, yield and redeemed amounts all 1009.79. For example,
    ''' VALOR_APLICADO + VALOR_RENDIMENTO - VALOR_RESGATADO comes to 1009.79, and applied minus
    ''' redeemed comes to 0. The account codes reuse 1235/895 from
    ''' ObterDadosLancamentoContabilPlanoUnico.
    ''' </summary>
    Public Function ObterDadosAplicacaoFinanceiraPlanoUnico(parAssunto As EventoEsfinge, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of AplicacaoFinanceiraPlanoUnicoDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosAplicacaoFinanceiraPlanoUnico
        Return New List(Of AplicacaoFinanceiraPlanoUnicoDTO) From {New AplicacaoFinanceiraPlanoUnicoDTO With {
            .CODIGO_CONTA_CONTABIL = "1235/895",
            .CONTA_CORRENTE_CONTABIL = "1235/895",
            .VALOR_APLICADO = 1009.79,
            .VALOR_RENDIMENTO = 1009.79,
            .VALOR_RESGATADO = 1009.79
        }}
    End Function

    ''' <summary>
    ''' Returns one balance row whose bank, agency and account codes (12, 12, 12) equal those from
    ''' ObterDadosContaBancaria, so the sample balance of 1009.79 links to the sample account named
    ''' conta-caixa.
    ''' </summary>
    Public Function ObterDadosSaldoBancario(parAssunto As EventoEsfinge, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of SaldoBancarioDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosSaldoBancario
        Return New List(Of SaldoBancarioDTO) From {New SaldoBancarioDTO With {
            .CODIGO_AGENCIA_BANCARIA = 12,
            .CODIGO_CONTA_BANCARIA = 12,
            .CODIGO_BANCO = 12,
            .VALOR_SALDO = 1009.79
        }}
    End Function

    ''' <summary>
    ''' Returns one reconciliation operation, ignoring both arguments. CODIGO_CONTA_BANCARIA and
    ''' NUMERO_DOCUMENTO are given as the text "12", whereas the other bank methods use the numeric
    ''' 12, and its dates fall in 2021, unlike the 2020 dates elsewhere in this mock.
    ''' </summary>
    Public Function ObterDadosConciliacaoBancaria(parAssunto As EventoEsfinge, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ConciliacaoBancariaDTO) Implements IRegistroContabilMunicipalWebServiceDAO.ObterDadosConciliacaoBancaria
        ' DATA_OPERACAO and DATA_REGULARIZACAO are the same day, so any interval computed between
        ' operation and regularization comes to zero days.
        Return New List(Of ConciliacaoBancariaDTO) From {New ConciliacaoBancariaDTO With {
            .CODIGO_BANCO = 12,
            .CODIGO_AGENCIA_BANCARIA = 12,
            .CODIGO_CONTA_BANCARIA = "12",
            .NUMERO_SEQUENCIAL_OPERACAO_CONCILIACAO = 1234,
            .TIPO_OPERACAO = 1,
            .DATA_OPERACAO = "2021-01-01",
            .DATA_REGULARIZACAO = "2021-01-01",
            .VALOR_OPERACAO = 1009.79,
            .TIPO_DOCUMENTO_CONCILIACAO = 1,
            .NUMERO_DOCUMENTO = "12",
            .DESCRICAO_OPERACAO = "Objetivo Exemplo"
        }}
    End Function

End Class
