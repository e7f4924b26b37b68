' Carries the outcome of an asynchronous user-info call to its handler. The constructor keeps the
' raw reply array and error state, and Result rethrows any failure before casting the first
' element to Usuario.
Namespace wsAccountLS
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5420"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUserInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Usuario
            Get
                ' Throws if the call failed or was cancelled, so a failed reply is never cast to
                ' Usuario.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Usuario)
            End Get
        End Property
    End Class
End Namespace
