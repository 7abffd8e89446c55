Option Strict On
Option Explicit On


Namespace TordeBexService
    
    ''' <summary>
    ''' The contract namespace "Muserv" is the prefix of every Action below. ConfigurationName is
    ''' the string that an endpoint's contract setting in the application configuration must match
    ''' before a client can be built on this interface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute([Namespace]:="Muserv", ConfigurationName:="TordeBexService.MuservSoap")>  _
    Public Interface MuservSoap
        
        ''' <summary>
        ''' This is the synchronous form. Its Action must equal the one on the matching Begin method
        ''' so that both describe one operation instead of two. ReplyAction "*" lets the client
        ''' accept a reply with any action header.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/GetAllMyProfiles", ReplyAction:="*")>  _
        Function GetAllMyProfiles(ByVal request As MyMusicLessons.TordeBexService.GetAllMyProfilesRequest) As MyMusicLessons.TordeBexService.GetAllMyProfilesResponse
        
        ''' <summary>
        ''' Because AsyncPattern is set, this Begin method and its End method form the asynchronous
        ''' version of the same operation. The callback runs when the call completes, and asyncState
        ''' comes back through the returned IAsyncResult.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="Muserv/GetAllMyProfiles", ReplyAction:="*")>  _
        Function BeginGetAllMyProfiles(ByVal request As MyMusicLessons.TordeBexService.GetAllMyProfilesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' End has no attribute because it is paired with Begin by its name. It must receive the
        ''' IAsyncResult from BeginGetAllMyProfiles, and it returns the response or throws any fault
        ''' raised by the call.
        ''' </summary>
        Function EndGetAllMyProfiles(ByVal result As System.IAsyncResult) As MyMusicLessons.TordeBexService.GetAllMyProfilesResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/GetSchuelerDaten", ReplyAction:="*")>  _
        Function GetSchuelerDaten(ByVal request As MyMusicLessons.TordeBexService.GetSchuelerDatenRequest) As MyMusicLessons.TordeBexService.GetSchuelerDatenResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="Muserv/GetSchuelerDaten", ReplyAction:="*")>  _
        Function BeginGetSchuelerDaten(ByVal request As MyMusicLessons.TordeBexService.GetSchuelerDatenRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetSchuelerDaten(ByVal result As System.IAsyncResult) As MyMusicLessons.TordeBexService.GetSchuelerDatenResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/SetSchuelerDaten", ReplyAction:="*")>  _
        Function SetSchuelerDaten(ByVal request As MyMusicLessons.TordeBexService.SetSchuelerDatenRequest) As MyMusicLessons.TordeBexService.SetSchuelerDatenResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="Muserv/SetSchuelerDaten", ReplyAction:="*")>  _
        Function BeginSetSchuelerDaten(ByVal request As MyMusicLessons.TordeBexService.SetSchuelerDatenRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' As with the other pairs, every Begin call should be matched by an End call with its own
        ''' IAsyncResult to get the response.
        ''' </summary>
        Function EndSetSchuelerDaten(ByVal result As System.IAsyncResult) As MyMusicLessons.TordeBexService.SetSchuelerDatenResponse
        
        ''' <summary>
        ''' The file operations follow the same three-member shape as the operations above.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/UploadFile", ReplyAction:="*")>  _
        Function UploadFile(ByVal request As MyMusicLessons.TordeBexService.UploadFileRequest) As MyMusicLessons.TordeBexService.UploadFileResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="Muserv/UploadFile", ReplyAction:="*")>  _
        Function BeginUploadFile(ByVal request As MyMusicLessons.TordeBexService.UploadFileRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndUploadFile(ByVal result As System.IAsyncResult) As MyMusicLessons.TordeBexService.UploadFileResponse
        
        <System.ServiceModel.OperationContractAttribute(Action:="Muserv/DownloadFile", ReplyAction:="*")>  _
        Function DownloadFile(ByVal request As MyMusicLessons.TordeBexService.DownloadFileRequest) As MyMusicLessons.TordeBexService.DownloadFileResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="Muserv/DownloadFile", ReplyAction:="*")>  _
        Function BeginDownloadFile(ByVal request As MyMusicLessons.TordeBexService.DownloadFileRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' The same Begin/End rule applies to DownloadFile, and renaming either method breaks the
        ''' name-based pairing.
        ''' </summary>
        Function EndDownloadFile(ByVal result As System.IAsyncResult) As MyMusicLessons.TordeBexService.DownloadFileResponse
    End Interface
    
End Namespace
