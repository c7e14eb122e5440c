namespace JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS {
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://baixacreditotributario.ws.tce.sc.gov.br/", ConfigurationName="BaixaCreditoTributarioWS.BaixaCreditoTributario_alfa")]
    public interface BaixaCreditoTributario_alfa {
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.codigoMensagem))]
        [EnvelopeNamespaceAttribute(EnvelopeNamespaces=new string[] {
                "cad:http://baixacreditotributario.ws.tce.sc.gov.br/"})]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviarResponse1 enviar(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation enviar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviarResponse1> enviarAsync(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        [System.ServiceModel.FaultContractAttribute(typeof(System.Exception), Action="", Name="Exception")]
        [System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults=true)]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviarResponse))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.enviar))]
        [System.ServiceModel.ServiceKnownTypeAttribute(typeof(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.codigoMensagem))]
        [return: System.ServiceModel.MessageParameterAttribute(Name="return")]
        JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listarResponse1 listar(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar1 request);
        
        // CODEGEN: Generating message contract since the operation listar is neither RPC nor document wrapped.
        [System.ServiceModel.OperationContractAttribute(Action="", ReplyAction="*")]
        System.Threading.Tasks.Task<JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listarResponse1> listarAsync(JALTENOR.AR.Transmissao.BaixaCreditoTributarioWS.listar1 request);
    }
}
