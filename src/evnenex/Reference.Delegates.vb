' Declares one completion callback type per operation of a System.Web.Services client proxy, each
' taking the sender and an argument object of that operation's own CompletedEventArgs type.
' Because each delegate binds to a distinct argument type, a handler written for one operation
' does not compile against another operation's event, even where two names differ only by a prefix
' or suffix. The declarations carry signatures only, so adding or renaming an operation on the
' service means regenerating these together with their argument classes to keep each pair matched.
Namespace evnenex
    
    ''' <summary>
    ''' GeneratedCodeAttribute marks these declarations as tool output; regenerating the service
    ''' reference rewrites the whole set, so edits made here by hand are lost and callers must
    ''' follow any delegate that gets renamed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub bolirenbarenbaCompletedEventHandler(ByVal sender As Object, ByVal e As bolirenbarenbaCompletedEventArgs)
    
    ''' <summary>
    ''' bolirenbarenbagenCompletedEventHandler and bolirenbarenbaCompletedEventHandler are separate
    ''' types with separate argument classes, so using a handler written for one with the other's
    ''' event in AddHandler or a Handles clause fails to compile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub bolirenbarenbagenCompletedEventHandler(ByVal sender As Object, ByVal e As bolirenbarenbagenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xianyoubolibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As xianyoubolibanbenCompletedEventArgs)
    
    ''' <summary>
    ''' Under the event-based asynchronous pattern these proxies follow, the completed event is
    ''' raised through the synchronization context captured when the call started, so a handler for
    ''' a call begun on the Windows Forms UI thread runs on that thread and may update controls
    ''' directly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcairenbarenbaCompletedEventHandler(ByVal sender As Object, ByVal e As xingcairenbarenbaCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub bolibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As bolibanbenCompletedEventArgs)
    
    ''' <summary>
    ''' Check the argument's Error and Cancelled before reading its Result, because in this pattern
    ''' reading Result rethrows the stored failure instead of returning a default value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub shicaibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As shicaibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcaibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As xingcaibanbenCompletedEventArgs)
    
    ''' <summary>
    ''' The sender parameter is typed Object, so a handler that needs the proxy has to cast it, and
    ''' the userState passed when the call started is how several outstanding calls sharing one
    ''' handler are told apart.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub tianshibolibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As tianshibolibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub tianshixingcaibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As tianshixingcaibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xianyoubanbenCompletedEventHandler(ByVal sender As Object, ByVal e As xianyoubanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xianyouxingcaibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As xianyouxingcaibanbenCompletedEventArgs)
    
    ''' <summary>
    ''' Handlers of these types are Subs with no return value, so anything the completed call
    ''' produces must be stored in a field or shown in the UI from inside the handler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcaidaoqishijianfanhuiCompletedEventHandler(ByVal sender As Object, ByVal e As xingcaidaoqishijianfanhuiCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcairenbarenbagenCompletedEventHandler(ByVal sender As Object, ByVal e As xingcairenbarenbagenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub tianshimaiduanbolibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As tianshimaiduanbolibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub tianshimaiduanxingcaibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As tianshimaiduanxingcaibanbenCompletedEventArgs)
    
    ''' <summary>
    ''' Events built on these delegates are multicast, so calling AddHandler before every request
    ''' attaches another copy and each finished call then runs the handler once per copy; attach
    ''' once or pair each AddHandler with RemoveHandler.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcaidaoqishijianfanhuijiqimaCompletedEventHandler(ByVal sender As Object, ByVal e As xingcaidaoqishijianfanhuijiqimaCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub bolidaoqishijianfanhuijiqimaCompletedEventHandler(ByVal sender As Object, ByVal e As bolidaoqishijianfanhuijiqimaCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub liqunmaiduanbanbenCompletedEventHandler(ByVal sender As Object, ByVal e As liqunmaiduanbanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub maiduanshicaibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As maiduanshicaibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xianyoumaiduanxingcaibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As xianyoumaiduanxingcaibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xianyoumaiduanbanbenCompletedEventHandler(ByVal sender As Object, ByVal e As xianyoumaiduanbanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xianyoumaiduanbolibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As xianyoumaiduanbolibanbenCompletedEventArgs)
    
    ''' <summary>
    ''' If a handler throws, the exception propagates into the code raising the event and later
    ''' handlers in the invocation list do not run, so handlers should catch their own failures.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub maiduanbanbenCompletedEventHandler(ByVal sender As Object, ByVal e As maiduanbanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub liqunbanbenCompletedEventHandler(ByVal sender As Object, ByVal e As liqunbanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub kailiaobanbenCompletedEventHandler(ByVal sender As Object, ByVal e As kailiaobanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub fanhuiCompletedEventHandler(ByVal sender As Object, ByVal e As fanhuiCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcaifanhuiCompletedEventHandler(ByVal sender As Object, ByVal e As xingcaifanhuiCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub maiduankailiaobanbenCompletedEventHandler(ByVal sender As Object, ByVal e As maiduankailiaobanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub zhuceCompletedEventHandler(ByVal sender As Object, ByVal e As zhuceCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcaizhuceCompletedEventHandler(ByVal sender As Object, ByVal e As xingcaizhuceCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcaidengluCompletedEventHandler(ByVal sender As Object, ByVal e As xingcaidengluCompletedEventArgs)
    
    ''' <summary>
    ''' A handler may be attached either with AddHandler or through a Handles clause on a WithEvents
    ''' field of the proxy type; both accept a method with exactly this parameter list.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub dengluCompletedEventHandler(ByVal sender As Object, ByVal e As dengluCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub xingcaizhaohuiCompletedEventHandler(ByVal sender As Object, ByVal e As xingcaizhaohuiCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub maiduanbeiyong1banbenCompletedEventHandler(ByVal sender As Object, ByVal e As maiduanbeiyong1banbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub maiduanxingcaibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As maiduanxingcaibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub buxiugangibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As buxiugangibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub maiduanbuxiugangbanbenCompletedEventHandler(ByVal sender As Object, ByVal e As maiduanbuxiugangbanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub maiduanbeiyongbanbenCompletedEventHandler(ByVal sender As Object, ByVal e As maiduanbeiyongbanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub bolidaoqishijianfanhuiCompletedEventHandler(ByVal sender As Object, ByVal e As bolidaoqishijianfanhuiCompletedEventArgs)
    
    ''' <summary>
    ''' Many other delegates here embed banben inside a longer name, so a substring search for
    ''' banbenCompletedEventHandler also matches those and must be narrowed to the whole word.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub banbenCompletedEventHandler(ByVal sender As Object, ByVal e As banbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub maiduanbolibanbenCompletedEventHandler(ByVal sender As Object, ByVal e As maiduanbolibanbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub UpdateCompletedEventHandler(ByVal sender As Object, ByVal e As UpdateCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub BindingCompletedEventHandler(ByVal sender As Object, ByVal e As BindingCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub bieyong1banbenCompletedEventHandler(ByVal sender As Object, ByVal e As bieyong1banbenCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub zhaohuiCompletedEventHandler(ByVal sender As Object, ByVal e As zhaohuiCompletedEventArgs)
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub genxinCompletedEventHandler(ByVal sender As Object, ByVal e As genxinCompletedEventArgs)
    
    ''' <summary>
    ''' A completion can arrive after the form that started the call has been closed, so a handler
    ''' that updates controls should first check that the form is not disposed.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.5483")>  _
    Public Delegate Sub bieyongbanbenCompletedEventHandler(ByVal sender As Object, ByVal e As bieyongbanbenCompletedEventArgs)
    
End Namespace
