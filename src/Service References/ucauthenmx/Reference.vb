Option Strict On
Option Explicit On

' Client proxy of the NHSO authentication web service (ucauthenmx): the two authentication steps
' with the members that FormLogin uses. The endpoint is read from the program's app.config.
Namespace ucauthenmx

    ''' <summary>
    ''' Every wrapper, body member and data contract below takes this one namespace, and reply
    ''' elements are matched by it, so a change here must reach all of them at once.
    ''' </summary>
    Friend Module ServiceNamespace
        ' The wrapper, its body members and the result members all stand in this namespace.
        Friend Const Uri As String = "http://ucauthen.nhso.go.th/"
    End Module

    ''' <summary>
    ''' ConfigurationName is the contract name that the endpoint in app.config must give. Without a
    ''' match, the parameterless client finds no endpoint and throws when it is created.
    ''' </summary>
    <System.ServiceModel.ServiceContractAttribute([Namespace]:=Uri, ConfigurationName:="ucauthenmx.authenservices")> _
    Public Interface authenservices
        ''' <summary>
        ''' An empty Action sends an empty SOAPAction, so the server must tell the two operations
        ''' apart by the wrapper element; ReplyAction * accepts the reply whatever its action.
        ''' AuthenServer picks Step1 or Step2 by the local name of the body's first element.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")> _
        Function authenStep1(ByVal request As authenStep1Request) As authenStep1Response

        <System.ServiceModel.OperationContractAttribute(Action:="", ReplyAction:="*")> _
        Function authenStep2(ByVal request As authenStep2Request) As authenStep2Response
    End Interface

    ''' <summary>
    ''' IsWrapped puts the body members inside one authenStep1 element, which is the element whose
    ''' name the server reads; the Order values fix the child order as pid, cid, clientversion.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="authenStep1", WrapperNamespace:=Uri, IsWrapped:=True)> _
    Public Class authenStep1Request
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=0)> Public pid As String
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=1)> Public cid As String
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=2)> Public clientversion As String
    End Class

    <System.ServiceModel.MessageContractAttribute(WrapperName:="authenStep1Response", WrapperNamespace:=Uri, IsWrapped:=True)> _
    Public Class authenStep1Response
        ''' <summary>
        ''' return is a keyword, hence the brackets; the element is still named return, the name
        ''' AuthenServer gives the element that wraps the result fields.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=0)> Public [return] As authenStep1Result
    End Class

    <System.ServiceModel.MessageContractAttribute(WrapperName:="authenStep2", WrapperNamespace:=Uri, IsWrapped:=True)> _
    Public Class authenStep2Request
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=0)> Public pid As String
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=1)> Public cid As String
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=2)> Public clientversion As String
        ''' <summary>
        ''' xkey carries the XKey that step 1 returned and ykey the card's signature of it;
        ''' AuthenServer removes an XKey at its first step 2, so a failed step 2 needs a new step 1.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=3)> Public xkey As String
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=4)> Public ykey As String
    End Class

    <System.ServiceModel.MessageContractAttribute(WrapperName:="authenStep2Response", WrapperNamespace:=Uri, IsWrapped:=True)> _
    Public Class authenStep2Response
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:=Uri, Order:=0)> Public [return] As authenStep2Result
    End Class

    <System.Runtime.Serialization.DataContractAttribute([Namespace]:=Uri)> _
    Public Class authenStep1Result
        ''' <summary>
        ''' XML names are case-sensitive: the reply field is XKey while the step 2 request field is
        ''' xkey.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)> Public XKey As String
        ''' <summary>
        ''' AuthenServer answers E000 for success, and on failure a code whose status_desc repeats
        ''' it before a colon and the message.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)> Public status As String
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)> Public status_desc As String
    End Class

    <System.Runtime.Serialization.DataContractAttribute([Namespace]:=Uri)> _
    Public Class authenStep2Result
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)> Public tokenws As String
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)> Public status As String
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)> Public status_desc As String
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)> Public paramname As String
        ''' <summary>
        ''' In AuthenServer, param holds the token itself, paramname is token and pidname is smcpid;
        ''' LoginTests builds the browser address from exactly these.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)> Public param As String
        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)> Public pidname As String
    End Class

    ''' <summary>
    ''' No constructor is declared, so New authenservicesClient() uses ClientBase's parameterless
    ''' constructor, which takes this contract's endpoint from app.config.
    ''' </summary>
    Public Class authenservicesClient
        Inherits System.ServiceModel.ClientBase(Of authenservices)
        Implements authenservices

        Public Function authenStep1(ByVal request As authenStep1Request) As authenStep1Response Implements authenservices.authenStep1
            ' The channel opens on first use; when the service cannot be reached, the call throws
            ' a communication exception rather than returning a response.
            Return Channel.authenStep1(request)
        End Function

        Public Function authenStep2(ByVal request As authenStep2Request) As authenStep2Response Implements authenservices.authenStep2
            Return Channel.authenStep2(request)
        End Function
    End Class
End Namespace
