// Pieces of the TokenWS (FilaAcesso) service reference that the part lacked (message contracts and XML types),
// written in the generated style from what the contract, the client class and the TCE maps use.
namespace JALTENOR.AR.Transmissao.TokenWS {
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class responseTCEWS {
        [System.Xml.Serialization.XmlArrayAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        [System.Xml.Serialization.XmlArrayItemAttribute("entry", Form=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable=false)]
        public responseTCEWSEntry[] dados { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public string mensagem { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public string status { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class responseTCEWSEntry {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string key { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public object value { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class obterToken {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public int codigoUg { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=1)]
        public string descricaoEmpresaTI { get; set; }
        
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=2)]
        public string descritivoSoftware { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class obterTokenResponse {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public responseTCEWS @return { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class obterSituacaoToken {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string chaveToken { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class obterSituacaoTokenResponse {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public responseTCEWS @return { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class iniciarTransferencia {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string chaveToken { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class iniciarTransferenciaResponse {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public responseTCEWS @return { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class cancelarTransferencia {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string chaveToken { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class cancelarTransferenciaResponse {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public responseTCEWS @return { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class finalizarTransferencia {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public string chaveToken { get; set; }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3056.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://token.ws.tce.sc.gov.br/")]
    public partial class finalizarTransferenciaResponse {
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified, Order=0)]
        public responseTCEWS @return { get; set; }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="obterToken", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class obterToken1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public int codigoUg;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=1)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string descricaoEmpresaTI;
        
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=2)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string descritivoSoftware;
        
        public obterToken1() {
        }
        
        public obterToken1(int codigoUg, string descricaoEmpresaTI, string descritivoSoftware) {
            this.codigoUg = codigoUg;
            this.descricaoEmpresaTI = descricaoEmpresaTI;
            this.descritivoSoftware = descritivoSoftware;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="obterTokenResponse", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class obterTokenResponse1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public responseTCEWS @return;
        
        public obterTokenResponse1() {
        }
        
        public obterTokenResponse1(responseTCEWS @return) {
            this.@return = @return;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="obterSituacaoToken", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class obterSituacaoToken1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        public obterSituacaoToken1() {
        }
        
        public obterSituacaoToken1(string chaveToken) {
            this.chaveToken = chaveToken;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="obterSituacaoTokenResponse", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class obterSituacaoTokenResponse1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public responseTCEWS @return;
        
        public obterSituacaoTokenResponse1() {
        }
        
        public obterSituacaoTokenResponse1(responseTCEWS @return) {
            this.@return = @return;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="iniciarTransferencia", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class iniciarTransferencia1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        public iniciarTransferencia1() {
        }
        
        public iniciarTransferencia1(string chaveToken) {
            this.chaveToken = chaveToken;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="iniciarTransferenciaResponse", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class iniciarTransferenciaResponse1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public responseTCEWS @return;
        
        public iniciarTransferenciaResponse1() {
        }
        
        public iniciarTransferenciaResponse1(responseTCEWS @return) {
            this.@return = @return;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="cancelarTransferencia", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class cancelarTransferencia1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        public cancelarTransferencia1() {
        }
        
        public cancelarTransferencia1(string chaveToken) {
            this.chaveToken = chaveToken;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="cancelarTransferenciaResponse", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class cancelarTransferenciaResponse1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public responseTCEWS @return;
        
        public cancelarTransferenciaResponse1() {
        }
        
        public cancelarTransferenciaResponse1(responseTCEWS @return) {
            this.@return = @return;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="finalizarTransferencia", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class finalizarTransferencia1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string chaveToken;
        
        public finalizarTransferencia1() {
        }
        
        public finalizarTransferencia1(string chaveToken) {
            this.chaveToken = chaveToken;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(WrapperName="finalizarTransferenciaResponse", WrapperNamespace="http://token.ws.tce.sc.gov.br/", IsWrapped=true)]
    public partial class finalizarTransferenciaResponse1 {
        [System.ServiceModel.MessageBodyMemberAttribute(Namespace="http://token.ws.tce.sc.gov.br/", Order=0)]
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public responseTCEWS @return;
        
        public finalizarTransferenciaResponse1() {
        }
        
        public finalizarTransferenciaResponse1(responseTCEWS @return) {
            this.@return = @return;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public partial class FilaAcessoClient : System.ServiceModel.ClientBase<FilaAcesso>, FilaAcesso {
        
        public FilaAcessoClient() {
        }
        
        public FilaAcessoClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public FilaAcessoClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        obterTokenResponse1 FilaAcesso.obterToken(obterToken1 request) {
            return base.Channel.obterToken(request);
        }
        
        public responseTCEWS obterToken(int codigoUg, string descricaoEmpresaTI, string descritivoSoftware) {
            obterToken1 inValue = new obterToken1();
            inValue.codigoUg = codigoUg;
            inValue.descricaoEmpresaTI = descricaoEmpresaTI;
            inValue.descritivoSoftware = descritivoSoftware;
            obterTokenResponse1 retVal = ((FilaAcesso)(this)).obterToken(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<obterTokenResponse1> FilaAcesso.obterTokenAsync(obterToken1 request) {
            return base.Channel.obterTokenAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        obterSituacaoTokenResponse1 FilaAcesso.obterSituacaoToken(obterSituacaoToken1 request) {
            return base.Channel.obterSituacaoToken(request);
        }
        
        public responseTCEWS obterSituacaoToken(string chaveToken) {
            obterSituacaoToken1 inValue = new obterSituacaoToken1();
            inValue.chaveToken = chaveToken;
            obterSituacaoTokenResponse1 retVal = ((FilaAcesso)(this)).obterSituacaoToken(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<obterSituacaoTokenResponse1> FilaAcesso.obterSituacaoTokenAsync(obterSituacaoToken1 request) {
            return base.Channel.obterSituacaoTokenAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        iniciarTransferenciaResponse1 FilaAcesso.iniciarTransferencia(iniciarTransferencia1 request) {
            return base.Channel.iniciarTransferencia(request);
        }
        
        public responseTCEWS iniciarTransferencia(string chaveToken) {
            iniciarTransferencia1 inValue = new iniciarTransferencia1();
            inValue.chaveToken = chaveToken;
            iniciarTransferenciaResponse1 retVal = ((FilaAcesso)(this)).iniciarTransferencia(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<iniciarTransferenciaResponse1> FilaAcesso.iniciarTransferenciaAsync(iniciarTransferencia1 request) {
            return base.Channel.iniciarTransferenciaAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        cancelarTransferenciaResponse1 FilaAcesso.cancelarTransferencia(cancelarTransferencia1 request) {
            return base.Channel.cancelarTransferencia(request);
        }
        
        public responseTCEWS cancelarTransferencia(string chaveToken) {
            cancelarTransferencia1 inValue = new cancelarTransferencia1();
            inValue.chaveToken = chaveToken;
            cancelarTransferenciaResponse1 retVal = ((FilaAcesso)(this)).cancelarTransferencia(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<cancelarTransferenciaResponse1> FilaAcesso.cancelarTransferenciaAsync(cancelarTransferencia1 request) {
            return base.Channel.cancelarTransferenciaAsync(request);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        finalizarTransferenciaResponse1 FilaAcesso.finalizarTransferencia(finalizarTransferencia1 request) {
            return base.Channel.finalizarTransferencia(request);
        }
        
        public responseTCEWS finalizarTransferencia(string chaveToken) {
            finalizarTransferencia1 inValue = new finalizarTransferencia1();
            inValue.chaveToken = chaveToken;
            finalizarTransferenciaResponse1 retVal = ((FilaAcesso)(this)).finalizarTransferencia(inValue);
            return retVal.@return;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<finalizarTransferenciaResponse1> FilaAcesso.finalizarTransferenciaAsync(finalizarTransferencia1 request) {
            return base.Channel.finalizarTransferenciaAsync(request);
        }
    }
}
