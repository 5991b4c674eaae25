' Supplies the My namespace for a WPF project: My.Application, My.Computer, My.User, My.Log and
' My.Windows, plus Application.Info. Computer, User, Log and Windows each come from a
' ThreadSafeObjectProvider field, which creates its object lazily, one per thread. MyWindows
' carries MyGroupCollection, so the compiler generates one property per Window type in the
' project. Those properties use Create__Instance__ to build a window lazily and
' Dispose__Instance__ to reset it. All of it is compiled only when the project's My type is not
' Empty.
#If _MyType <> "Empty" Then

Namespace My
    ''' <summary>
    ''' Module used to define the properties that are available in the My Namespace for WPF projects.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Module MyWpfExtension
        ''' <summary>
        ''' Holds one lazily created Computer per thread; the User and Log fields below work the
        ''' same way.
        ''' </summary>
        Private s_Computer As ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer) = New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Devices.Computer)
        Private s_User As ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User) = New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.ApplicationServices.User)
        Private s_Log As ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log) = New ThreadSafeObjectProvider(Of Global.Microsoft.VisualBasic.Logging.Log)

        ''' <summary>
        ''' Returns the current Application object.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Application() As Global.GalviTix.Application
            Get
                ' Casts the running WPF application to this project's class. It gives Nothing
                ' before any application exists and throws InvalidCastException if Current is a
                ' different Application type.
                Return CType(Global.System.Windows.Application.Current, Global.GalviTix.Application)
            End Get
        End Property

        ''' <summary>
        ''' Returns information about the host computer.
        ''' </summary>
        Friend ReadOnly Property Computer() As Global.Microsoft.VisualBasic.Devices.Computer
            Get
                Return s_Computer.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns information for the current user.
        ''' </summary>
        Friend ReadOnly Property User() As Global.Microsoft.VisualBasic.ApplicationServices.User
            Get
                Return s_User.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Returns the application log.
        ''' </summary>
        Friend ReadOnly Property Log() As Global.Microsoft.VisualBasic.Logging.Log
            Get
                Return s_Log.GetInstance()
            End Get
        End Property

        ''' <summary>
        ''' Provides access to WPF windows added to this project.
        ''' </summary>
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend ReadOnly Property Windows() As MyWindows
            <Global.System.Diagnostics.DebuggerHidden()> _
            Get
                ' s_Windows is declared just below; as a module field it is initialised before
                ' this getter can run.
                Return s_Windows.GetInstance()
            End Get
        End Property
        Private s_Windows As ThreadSafeObjectProvider(Of MyWindows) = New ThreadSafeObjectProvider(Of MyWindows)
        ''' <summary>
        ''' Provides strongly-typed access to all WPF windows in this project.
        ''' </summary>
        <Global.Microsoft.VisualBasic.MyGroupCollection("System.Windows.Window", "Create__Instance__", "Dispose__Instance__", "My.MyWpfExtenstionModule.Windows")> _
        <Global.System.Runtime.CompilerServices.CompilerGenerated()> _
        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Partial Friend NotInheritable Class MyWindows
            ''' <summary>
            ''' Per-thread record of window types currently being built through Create__Instance__.
            ''' It is created on first use, and ThreadStatic keeps each thread's entries separate.
            ''' </summary>
            <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
            <Global.System.ThreadStatic()> _
            Private Shared s_WindowBeingCreated As Global.System.Collections.Hashtable

            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Shared Function Create__Instance__(Of T As {New, Global.System.Windows.Window})(ByVal instance As T) As T
                ' A non-null cached instance is returned as is, so a window is only constructed
                ' when its reference is Nothing.
                If instance Is Nothing Then
                    If s_WindowBeingCreated IsNot Nothing Then
                        ' A type already marked here means the window's own constructor is
                        ' reaching back through My.Windows, which would recurse, so the call fails
                        ' fast instead.
                        If s_WindowBeingCreated.ContainsKey(GetType(T)) Then
                            Throw New Global.System.InvalidOperationException("The window cannot be accessed via My.Windows from the Window constructor.")
                        End If
                    Else
                        s_WindowBeingCreated = New Global.System.Collections.Hashtable
                    End If
                    ' The type is marked before New T runs so that re-entry from the constructor
                    ' hits the check above.
                    s_WindowBeingCreated.Add(GetType(T), Nothing)
                    Return New T()
                Else
                    Return instance
                End If
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            Private Sub Dispose__Instance__(Of T As Global.System.Windows.Window)(ByRef instance As T)
                ' Clearing the cached reference makes the next My.Windows access build a fresh
                ' window through Create__Instance__.
                instance = CType(Nothing, T)
            End Sub

            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Sub New()
                MyBase.New()
            End Sub
            ''' <summary>
            ''' Equals, GetHashCode, GetType and ToString only defer to the base object. They are
            ''' hidden from the editor so that My.Windows lists just the window properties.
            ''' </summary>
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function Equals(ByVal o As Object) As Boolean
                Return MyBase.Equals(o)
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function GetHashCode() As Integer
                Return MyBase.GetHashCode
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Friend Overloads Function [GetType]() As Global.System.Type
                Return GetType(MyWindows)
            End Function
            <Global.System.Diagnostics.DebuggerHidden()> _
            <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
            Public Overrides Function ToString() As String
                Return MyBase.ToString
            End Function
        End Class
    End Module
End Namespace

Partial Class Application
    ''' <summary>
    ''' Builds a new AssemblyInfo over the executing assembly on every read. It therefore reports
    ''' this assembly's attributes, not the caller's.
    ''' </summary>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1822:MarkMembersAsStatic")> _
    Friend ReadOnly Property Info() As Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo
        <Global.System.Diagnostics.DebuggerHidden()> _
        Get
            Return New Global.Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(Global.System.Reflection.Assembly.GetExecutingAssembly())
        End Get
    End Property
End Class

#End If
