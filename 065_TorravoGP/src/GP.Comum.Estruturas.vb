''' <summary>
''' Plain value structures for lotação data, company permissions, GPS apportionment by contract,
''' verba pointers and pension-fund verbas. Structures are value types, so assigning one copies
''' every field.
''' </summary>
Public Structure TypLotacao
    Dim cdLotacao As String
    Dim nmLotacao As String
    Dim SgLotacao As String
    Dim cdlocal As String
    Dim dsLocal As String
    Dim nrNivel As String
    Dim cdLocalContabil As String
    Dim cdFonteRecurso As Double
    Dim cdUnidadeGestora As Double
    Dim cdAplicacao As Double
    Dim cdDespesa As Double
    Dim sqIndicadorFuncional As Short
    Dim UG As String
    Dim PermiteInformarUG As Boolean
End Structure
Public Structure TypPermissaoEmpresa
    Dim cdEmpresa As String
    Dim NaEmpresa As String
    Dim stPermissao As String
End Structure
Public Structure TypFuncionarioscomRateioGPS
    Dim cdFilial As Short
    Dim cdTomador As Short
    Dim inAutonomo As Short
    ''' <summary>
    ''' The registration number is kept as a Double and Sqcontrato as a Short, so a key built from
    ''' both must convert each.
    ''' </summary>
    Dim cdMatricula As Double
    Dim Sqcontrato As Short
    Dim vlEmpresa As Decimal
    Dim vlRAT As Decimal
    Dim vlOutrasEntidades As Decimal
    Dim cdLotacao As String
End Structure
Public Structure VerbaApontador
    Dim Apontador As Short
    Dim ApontadorVerbaSequencia As Short
End Structure
Public Structure VerbasFundoPrev
    Dim cdFundoPrevidencia As Short
    Dim cdVerba As Short
    Dim cdTipo As Short
    Dim cdTipoVerba As Short
    Dim inQuebraLotacao As Short
    Dim dsMascaraLotacao As String
    Dim nmCampo As String
    ''' <summary>
    ''' As Object, this field can hold any type or Nothing, so convert it before comparing.
    ''' </summary>
    Dim CdTipoSuplementar As Object
End Structure
