Partial Public Module ConstantesSiconfi_RREO_Anexo08_Sem_MSC

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Quadro Novo!!!"

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#Region "Campos para Layout do Anexo"

#End Region

#End Region

End Module
