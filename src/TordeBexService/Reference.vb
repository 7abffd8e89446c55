Option Strict On
Option Explicit On


Namespace TordeBexService
    
    ''' <summary>
    ''' Muserv is the contract a client proxy calls: every operation pairs one request message type
    ''' with one response message type and is sent under its Action string, which the service
    ''' dispatches on. ConfigurationName is the name an endpoint entry in the application
    ''' configuration must give as its contract, and SessionMode.Allowed lets the chosen binding use
    ''' a session without demanding one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="TordeBexService.Muserv", SessionMode:=System.ServiceModel.SessionMode.Allowed)>  _
    Public Interface Muserv
        
        ''' <summary>
        ''' Sends an email, a password, a teacher flag and a profile number and gets back one
        ''' string. ReplyAction "*" means the reply is accepted whatever action header it carries,
        ''' so only the request Action has to match the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/GetAllMyProfiles", ReplyAction:="*")>  _
        Function GetAllMyProfiles(ByVal request As TordeBexService.GetAllMyProfilesRequest) As TordeBexService.GetAllMyProfilesResponse
        
        ''' <summary>
        ''' Takes the same credential triple as the profile call, but the fourth value is iMyID. The
        ''' answer is again a single string that the caller has to interpret.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/GetSchuelerDaten", ReplyAction:="*")>  _
        Function GetSchuelerDaten(ByVal request As TordeBexService.GetSchuelerDatenRequest) As TordeBexService.GetSchuelerDatenResponse
        
        ''' <summary>
        ''' Sends the credentials, iMyID, SchuelerID, videonr and a message string. The reply is
        ''' only a Boolean, so a False answer carries no further detail.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/SetSchuelerDaten", ReplyAction:="*")>  _
        Function SetSchuelerDaten(ByVal request As TordeBexService.SetSchuelerDatenRequest) As TordeBexService.SetSchuelerDatenResponse
        
        ''' <summary>
        ''' Carries the whole byte buffer, its Long Offset and FileName in one SOAP message together
        ''' with the credentials and identifiers, so the buffer size directly sets the message size
        ''' the binding has to allow.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/UploadFile", ReplyAction:="*")>  _
        Function UploadFile(ByVal request As TordeBexService.UploadFileRequest) As TordeBexService.UploadFileResponse
        
        ''' <summary>
        ''' Unlike the other four operations, the request has no email or password fields, only
        ''' FileName, an Integer Offset and an Integer FileSize. The bytes come back in the response
        ''' body.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/DownloadFile", ReplyAction:="*")>  _
        Function DownloadFile(ByVal request As TordeBexService.DownloadFileRequest) As TordeBexService.DownloadFileResponse
    End Interface
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class GetAllMyProfilesRequest
        
        ''' <summary>
        ''' IsWrapped is false on the class, so this member's element is written straight into the
        ''' SOAP body. Its Name "GetAllMyProfiles" and Namespace "Muserv" therefore form the element
        ''' the service reads as the operation call, and changing either breaks the match with the
        ''' service.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAllMyProfiles", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.GetAllMyProfilesRequestBody
        
        ''' <summary>
        ''' Leaves Body as Nothing; a body has to be assigned before the message carries any
        ''' parameters.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps a reference to the given body object, so later changes to that object are seen by
        ''' this request too.
        ''' </summary>
        Public Sub New(ByVal Body As TordeBexService.GetAllMyProfilesRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class GetAllMyProfilesRequestBody
        
        ''' <summary>
        ''' EmitDefaultValue false on a String means a Nothing email is left out of the XML
        ''' altogether instead of being sent as a nil element; the password below behaves the same
        ''' way.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public email As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public password As String
        
        ''' <summary>
        ''' Value-type members carry no EmitDefaultValue setting, so False here and 0 in the next
        ''' member are still written. Order fixes the element sequence 0 to 3, and because no Name
        ''' is given the field name is the element name, so renaming a field changes the message.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public asteacher As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public ProfDetailNr As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the four fields by position, and the compiler only checks types, so swapping
        ''' email and password at a call site would go unnoticed. The argument order matches the
        ''' Order numbers, which is the sequence the serializer writes.
        ''' </summary>
        Public Sub New(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal ProfDetailNr As Integer)
            MyBase.New
            Me.email = email
            Me.password = password
            Me.asteacher = asteacher
            Me.ProfDetailNr = ProfDetailNr
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class GetAllMyProfilesResponse
        
        ''' <summary>
        ''' The reply element is matched by this Name and the "Muserv" namespace, in the same
        ''' unwrapped way as the request body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetAllMyProfilesResponse", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.GetAllMyProfilesResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.GetAllMyProfilesResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class GetAllMyProfilesResponseBody
        
        ''' <summary>
        ''' The result string has EmitDefaultValue false, so a service that returns Nothing sends no
        ''' element and the field stays Nothing after deserialization. Callers should expect Nothing
        ''' as well as text.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetAllMyProfilesResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetAllMyProfilesResult As String)
            MyBase.New
            Me.GetAllMyProfilesResult = GetAllMyProfilesResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class GetSchuelerDatenRequest
        
        ''' <summary>
        ''' Unwrapped like the other requests: the body element named "GetSchuelerDaten" is the
        ''' operation element on the wire.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetSchuelerDaten", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.GetSchuelerDatenRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.GetSchuelerDatenRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class GetSchuelerDatenRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public email As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public password As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public asteacher As Boolean
        
        ''' <summary>
        ''' iMyID takes the place of the profile number as the fourth element. It is an Integer
        ''' without EmitDefaultValue, so 0 is sent explicitly.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public iMyID As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Positional like the other body constructors: the fourth argument lands in iMyID, so
        ''' New(e, p, True, 12) yields asteacher True and iMyID 12.
        ''' </summary>
        Public Sub New(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer)
            MyBase.New
            Me.email = email
            Me.password = password
            Me.asteacher = asteacher
            Me.iMyID = iMyID
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class GetSchuelerDatenResponse
        
        ''' <summary>
        ''' The reply holds only the body element named "GetSchuelerDatenResponse".
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetSchuelerDatenResponse", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.GetSchuelerDatenResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.GetSchuelerDatenResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class GetSchuelerDatenResponseBody
        
        ''' <summary>
        ''' A Nothing result from the service arrives as an absent element and leaves this field
        ''' Nothing, just as for the profile result.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public GetSchuelerDatenResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetSchuelerDatenResult As String)
            MyBase.New
            Me.GetSchuelerDatenResult = GetSchuelerDatenResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class SetSchuelerDatenRequest
        
        ''' <summary>
        ''' The body element name "SetSchuelerDaten" is what the service sees as the operation
        ''' element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetSchuelerDaten", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.SetSchuelerDatenRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.SetSchuelerDatenRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class SetSchuelerDatenRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public email As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public password As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public asteacher As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Public iMyID As Integer
        
        ''' <summary>
        ''' SchuelerID and videonr follow the caller's own iMyID as elements 4 and 5. All three are
        ''' Integers, so mixing them up at a call site compiles without warning.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=4)>  _
        Public SchuelerID As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)>  _
        Public videonr As Integer
        
        ''' <summary>
        ''' msg is the last member and is omitted when Nothing. The Boolean and Integer members
        ''' before it are always sent, and email and password are skipped only when Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=6)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Worked case: New(e, p, False, 3, 7, 1, Nothing) sends asteacher False, iMyID 3,
        ''' SchuelerID 7 and videonr 1, and writes no msg element at all.
        ''' </summary>
        Public Sub New(ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal SchuelerID As Integer, ByVal videonr As Integer, ByVal msg As String)
            MyBase.New
            Me.email = email
            Me.password = password
            Me.asteacher = asteacher
            Me.iMyID = iMyID
            Me.SchuelerID = SchuelerID
            Me.videonr = videonr
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class SetSchuelerDatenResponse
        
        ''' <summary>
        ''' Same unwrapped reply shape as the other operations, with one body element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="SetSchuelerDatenResponse", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.SetSchuelerDatenResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.SetSchuelerDatenResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class SetSchuelerDatenResponseBody
        
        ''' <summary>
        ''' The Boolean result is always serialized, so a False reply is an explicit answer from the
        ''' service, not a missing element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public SetSchuelerDatenResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SetSchuelerDatenResult As Boolean)
            MyBase.New
            Me.SetSchuelerDatenResult = SetSchuelerDatenResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class UploadFileRequest
        
        ''' <summary>
        ''' The request body element is named "UploadFile" in the "Muserv" namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadFile", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.UploadFileRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.UploadFileRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class UploadFileRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FileName As String
        
        ''' <summary>
        ''' buffer is a byte array with EmitDefaultValue false, so a Nothing buffer sends no
        ''' element. A non-empty array is base64-encoded in a text XML message, which makes it about
        ''' four thirds of its byte size; for example, 3 bytes become 4 characters.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public buffer() As Byte
        
        ''' <summary>
        ''' Offset is a Long here, while the download request's Offset is an Integer, so values
        ''' above 2147483647 fit only in this direction.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public Offset As Long
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public email As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=4)>  _
        Public password As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)>  _
        Public asteacher As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=6)>  _
        Public iMyID As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=7)>  _
        Public iSchuelerID As Integer
        
        ''' <summary>
        ''' iLfdNr is a Short and is serialized as a 16-bit value, so only -32768 to 32767 can be
        ''' sent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=8)>  _
        Public iLfdNr As Short
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=9)>  _
        Public msg As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Takes ten positional arguments. The String pair email/password and the Integer pair
        ''' iMyID/iSchuelerID sit next to each other, so their order at a call site must follow this
        ''' signature exactly.
        ''' </summary>
        Public Sub New(ByVal FileName As String, ByVal buffer() As Byte, ByVal Offset As Long, ByVal email As String, ByVal password As String, ByVal asteacher As Boolean, ByVal iMyID As Integer, ByVal iSchuelerID As Integer, ByVal iLfdNr As Short, ByVal msg As String)
            MyBase.New
            Me.FileName = FileName
            Me.buffer = buffer
            Me.Offset = Offset
            Me.email = email
            Me.password = password
            Me.asteacher = asteacher
            Me.iMyID = iMyID
            Me.iSchuelerID = iSchuelerID
            Me.iLfdNr = iLfdNr
            Me.msg = msg
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class UploadFileResponse
        
        ''' <summary>
        ''' The reply element is named "UploadFileResponse".
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="UploadFileResponse", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.UploadFileResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.UploadFileResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class UploadFileResponseBody
        
        ''' <summary>
        ''' Like the SetSchuelerDaten reply, the upload reports only a Boolean that is always
        ''' present.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=0)>  _
        Public UploadFileResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal UploadFileResult As Boolean)
            MyBase.New
            Me.UploadFileResult = UploadFileResult
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class DownloadFileRequest
        
        ''' <summary>
        ''' The body element "DownloadFile" is the operation element, as with the other requests.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DownloadFile", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.DownloadFileRequestBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.DownloadFileRequestBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class DownloadFileRequestBody
        
        ''' <summary>
        ''' FileName is omitted from the request when Nothing. Offset and FileSize are always
        ''' written, 0 included.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public FileName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Public Offset As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Public FileSize As Integer
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Positional: New(name, 0, 4096) sets Offset 0 and FileSize 4096, and swapping the two
        ''' Integers still compiles.
        ''' </summary>
        Public Sub New(ByVal FileName As String, ByVal Offset As Integer, ByVal FileSize As Integer)
            MyBase.New
            Me.FileName = FileName
            Me.Offset = Offset
            Me.FileSize = FileSize
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class DownloadFileResponse
        
        ''' <summary>
        ''' The reply element is named "DownloadFileResponse".
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="DownloadFileResponse", [Namespace]:="Muserv", Order:=0)>  _
        Public Body As TordeBexService.DownloadFileResponseBody
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal Body As TordeBexService.DownloadFileResponseBody)
            MyBase.New
            Me.Body = Body
        End Sub
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="Muserv")>  _
    Partial Public Class DownloadFileResponseBody
        
        ''' <summary>
        ''' A Nothing result is omitted by the service and leaves this array Nothing after
        ''' deserialization, so readers must test for Nothing before using its length.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public DownloadFileResult() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the array reference itself; the bytes are not copied.
        ''' </summary>
        Public Sub New(ByVal DownloadFileResult() As Byte)
            MyBase.New
            Me.DownloadFileResult = DownloadFileResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Joins the service contract with IClientChannel. A channel created from a ChannelFactory for
    ''' this type can therefore be called and also opened, closed or aborted through one reference.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Interface MuservChannel
        Inherits TordeBexService.Muserv, System.ServiceModel.IClientChannel
    End Interface
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class GetAllMyProfilesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the operation's return values; Result reads element 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Passes the error, the cancellation flag and the user state to AsyncCompletedEventArgs,
        ''' and keeps the results array without checking its length.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' RaiseExceptionIfNecessary throws when the operation ended with an error or was
                ' cancelled, so Result can only be read after a successful completion. The login
                ' window therefore tests Error before reading Result.
                Me.RaiseExceptionIfNecessary
                ' If element 0 is Nothing, this returns Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class GetSchuelerDatenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' Same guard as the profile result: an error or cancellation turns this read into
                ' an exception.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class SetSchuelerDatenCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' The Boolean result is read through the same error and cancellation guard.
        ''' </summary>
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' The conversion goes through Object, so Nothing in element 0 yields False rather
                ' than an exception.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class UploadFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Reading Result after a failed or cancelled upload throws instead of returning
                ' False, so a False value read here always comes from a completed call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class DownloadFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        ''' <summary>
        ''' Returns the downloaded bytes after the same error and cancellation check.
        ''' </summary>
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' The array is cast, not copied, so the caller receives the same array that sits
                ' in results.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
End Namespace
