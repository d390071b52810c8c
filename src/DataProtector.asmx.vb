' Declares the completion callbacks for asynchronous DecryptValue and EncryptValue calls, each
' receiving the sender and its matching completed-event arguments.
Imports System.Web.Services
Imports System.Web.Services.Protocols

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Delegate Sub DecryptValueCompletedEventHandler(ByVal sender As Object, ByVal e As DecryptValueCompletedEventArgs)

<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")> _
Public Delegate Sub EncryptValueCompletedEventHandler(ByVal sender As Object, ByVal e As EncryptValueCompletedEventArgs)
