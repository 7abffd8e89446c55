#If _MyType <> "Empty" Then

Namespace My
    
    ''' <summary>
    ''' Module used to define the properties that are available in the My Namespace for WPF specific extensibility.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>  _
    Module MyWpfExtension
        
        ''' <summary>
        ''' Each ThreadSafeObjectProvider keeps one instance per thread and creates it on the first
        ''' GetInstance call on that thread, so Computer, User, Windows and Log give each thread its
        ''' own object, and a value stored through one of them on one thread is not seen through it
        ''' on another.
        ''' </summary>
        Private s_Computer As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer)
        Private s_User As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User)
        Private s_Windows As New ThreadSafeObjectProvider(Of MyWindows)
        Private s_Log As New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log)
        
        ''' <summary>
        ''' Provides access to the Application object for the current assembly
        ''' </summary>
        Friend ReadOnly Property Application() As Application
            Get
                ' Application.Current is Nothing when no WPF Application runs in the process, and
                ' the cast then gives Nothing; if Current is some other Application type, the cast
                ' throws InvalidCastException.
                Return CType(Global.System.Windows.Application.Current, Application)
            End Get
        End Property
        
        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                ' The first read on a thread creates the Computer object, and later reads on the
                ' same thread return that same object; User and Log work the same way.
                Return s_Computer.GetInstance()
            End Get
        End Property
        
        ''' <summary>
        ''' Returns information for the current Web user.
        ''' </summary>
        Friend ReadOnly Property User() As Global.Microsoft.VisualBasic.ApplicationServices.User
            Get
                Return s_User.GetInstance()
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the Application Log.
        ''' </summary>
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.Log
            Get
                Return s_Log.GetInstance()
            End Get
        End Property
        
        ''' <summary>
        ''' Provides access to Windows in the current application.
        ''' </summary>
        Friend ReadOnly Property Windows() As MyWindows
            <Global.System.Diagnostics.DebuggerHidden()>  _
            Get
                ' Because the provider is per thread, the UI thread and a worker thread each get
                ' their own MyWindows, each with its own cached window fields.
                Return s_Windows.GetInstance()
            End Get
        End Property
        
        ''' <summary>
        ''' MyWindows keeps at most one instance of each window type in a public field. A getter
        ''' builds the window on its first read, and a setter accepts only Nothing, which empties
        ''' the field so that the next read builds a fresh window.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
        Friend NotInheritable Class MyWindows
            
            Public m_MainWindow As MainWindow
            
            ''' <summary>
            ''' The cache is emptied only by assigning Nothing; closing the window leaves the closed
            ''' instance in m_MainWindow, and later reads return that instance.
            ''' </summary>
            Public Property MainWindow() As MainWindow
                Get
                    m_MainWindow = Create__Instance__(m_MainWindow)
                    Return m_MainWindow
                End Get
                Set
                    ' Assigning the instance already held, or Nothing when the field is already
                    ' Nothing, changes nothing.
                    If (Value Is m_MainWindow) Then
                        Return
                    End If
                    ' Any other non-Nothing value is refused, so this setter cannot put a
                    ' particular window in place; only writing the public field directly can.
                    If (Not (Value) Is Nothing) Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    ' This only empties the field through the ByRef parameter; the window itself
                    ' is neither closed nor disposed.
                    Me.Dispose__Instance__(m_MainWindow)
                End Set
            End Property
            
            Public m_Window1 As Window1
            
            Public Property Window1() As Window1
                Get
                    m_Window1 = Create__Instance__(m_Window1)
                    Return m_Window1
                End Get
                Set
                    If (Value Is m_Window1) Then
                        Return
                    End If
                    If (Not (Value) Is Nothing) Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Me.Dispose__Instance__(m_Window1)
                End Set
            End Property
            
            Public m_WinLogin As WinLogin
            
            Public Property WinLogin() As WinLogin
                Get
                    m_WinLogin = Create__Instance__(m_WinLogin)
                    Return m_WinLogin
                End Get
                Set
                    If (Value Is m_WinLogin) Then
                        Return
                    End If
                    If (Not (Value) Is Nothing) Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Me.Dispose__Instance__(m_WinLogin)
                End Set
            End Property
            
            ''' <summary>
            ''' WinLogin.Aftermylogin writes this field directly with the window built during the
            ''' background login. A later My.Windows.WinOpener read on the same thread then returns
            ''' that window instead of creating a new one.
            ''' </summary>
            Public m_WinOpener As WinOpener
            
            Public Property WinOpener() As WinOpener
                Get
                    m_WinOpener = Create__Instance__(m_WinOpener)
                    Return m_WinOpener
                End Get
                Set
                    If (Value Is m_WinOpener) Then
                        Return
                    End If
                    If (Not (Value) Is Nothing) Then
                        Throw New Global.System.ArgumentException("Property can only be set to Nothing")
                    End If
                    Me.Dispose__Instance__(m_WinOpener)
                End Set
            End Property
            
            ''' <summary>
            ''' Create__Instance__ returns a non-Nothing instance unchanged. Otherwise it records T
            ''' in the per-thread table, runs T's constructor, and removes the mark in Finally, even
            ''' when the constructor throws. If MainWindow's constructor reads
            ''' My.Windows.MainWindow, the field is still Nothing, because the assignment happens
            ''' only after New returns. The call then finds MainWindow's key and throws instead of
            ''' recursing without end.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()>  _
            Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal instance As T) As T
                If (instance Is Nothing) Then
                    If (s_WindowBeingCreated IsNot Nothing) Then
                        If (s_WindowBeingCreated.ContainsKey(GetType(T))) Then
                            Throw New Global.System.InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                        End If
                    Else
                        ' A ThreadStatic field initializer would run on only one thread, so each
                        ' thread builds its table here on its first window creation.
                        s_WindowBeingCreated = New Global.System.Collections.Hashtable()
                    End If
                    ' Only the key matters. A constructor may still create a window of another
                    ' type, because only T's own key is checked.
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    Try
                        Return New T()
                    Finally
                        s_WindowBeingCreated.Remove(GetType(T))
                    End Try
                Else
                    Return instance
                End If
            End Function
            
            <Global.System.Diagnostics.DebuggerHidden()>  _
            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                instance = Nothing
            End Sub
            
            <Global.System.Diagnostics.DebuggerHidden()>  _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
            Public Sub New()
                MyBase.New
            End Sub
            
            ''' <summary>
            ''' These overrides only forward to Object; EditorBrowsableState.Never keeps them, and
            ''' GetType below, out of IntelliSense so that only the windows are listed.
            ''' </summary>
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
            Public Overrides Function Equals(ByVal o As Object) As Boolean
                Return MyBase.Equals(o)
            End Function
            
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
            Public Overrides Function GetHashCode() As Integer
                Return MyBase.GetHashCode
            End Function
            
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
            Friend Overloads Function [GetType]() As Global.System.Type
                Return GetType(MyWindows)
            End Function
            
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
            Public Overrides Function ToString() As String
                Return MyBase.ToString
            End Function
            
            ''' <summary>
            ''' ThreadStatic gives each thread its own table, so windows built at the same time on
            ''' different threads do not block each other.
            ''' </summary>
            <Global.System.ThreadStatic()>  _
            Private Shared s_WindowBeingCreated As Global.System.Collections.Hashtable
        End Class
    End Module
End Namespace

#End If
