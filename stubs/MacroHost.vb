' Stand-in for the CAD system's macro host, which is not to be had here: the base class, attribute and
' argument contract that a macro is built against, and the program that loads and runs a macro.

Namespace SolidWorks
    ''' <summary>
    ''' Base of a macro's entry class: keeps the arguments that the host hands in and has the steps
    ''' that the host drives.
    ''' </summary>
    Public MustInherit Class OuterDispProxy
        Private ReadOnly initArgs As IRemoteArgumentArrayContract

        Public Sub New(ByVal initArgs As IRemoteArgumentArrayContract)
            Me.initArgs = initArgs
        End Sub

        Protected MustOverride ReadOnly Property PrimaryCookie() As String

        ''' <summary>
        ''' The application that the host handed in first; throws where it handed in none.
        ''' </summary>
        Protected ReadOnly Property SolidWorksApplication() As SldWorks
            Get
                Return DirectCast(initArgs.Arguments(0), SldWorks)
            End Get
        End Property

        Protected Friend Overridable Sub OnStartup()
        End Sub

        Protected Friend Overridable Sub FinishInitialization()
        End Sub

        Protected Friend Overridable Sub OnShutdown()
        End Sub

        Protected Function RunMacro() As RunMacroResult
            Return RunMacroResult.RunMacroOK
        End Function

        ' The host's setup and cleanup around the macro's main; this host has nothing to set up.
        Protected Sub SwMacroSetup()
        End Sub

        Protected Sub SwMacroCleanup()
        End Sub
    End Class

    Public Enum RunMacroResult
        RunMacroOK
    End Enum
End Namespace

Namespace Microsoft.VisualStudio.Tools.Applications.Contract
    ''' <summary>
    ''' Marks the macro's entry class.
    ''' </summary>
    Public NotInheritable Class EntryPointAttribute
        Inherits Attribute

        Public Sub New(ByVal index As Integer)
        End Sub
    End Class
End Namespace

Namespace System.AddIn.Contract.Collections
    ''' <summary>
    ''' The arguments that a host hands the macro.
    ''' </summary>
    Public Interface IRemoteArgumentArrayContract
        ReadOnly Property Arguments() As Object()
    End Interface
End Namespace

''' <summary>
''' mono MacroHost.exe MACRO.dll [part|assembly|drawing]: opens a new document of that type, or none,
''' runs the macro on it, then prints the document's configuration names, one a line.
''' </summary>
Public Module Host
    Public Sub Main(ByVal args As String())
        Dim swApp As New SldWorks
        If args.Length > 1 Then
            swApp.ActiveDoc = New ModelDoc2(Array.IndexOf({"part", "assembly", "drawing"}, args(1)) + 1)
        End If
        Run(args(0), swApp)
        If swApp.ActiveDoc IsNot Nothing Then
            For Each name As String In swApp.ActiveDoc.ConfigurationNames
                Console.WriteLine(name)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Loads the macro from its DLL, creates the class marked with EntryPointAttribute with swApp as its
    ''' argument, and drives it from startup to shutdown.
    ''' </summary>
    Public Sub Run(ByVal macroPath As String, ByVal swApp As SldWorks)
        Dim entry As Type = Reflection.Assembly.LoadFrom(macroPath).GetTypes().First(Function(t) t.IsDefined(GetType(EntryPointAttribute), False))
        Dim macro As OuterDispProxy = Activator.CreateInstance(entry, New HostArguments(swApp))
        macro.OnStartup()
        macro.FinishInitialization()
        macro.OnShutdown()
    End Sub

    Private Class HostArguments
        Implements IRemoteArgumentArrayContract

        Public ReadOnly Property Arguments() As Object() Implements IRemoteArgumentArrayContract.Arguments

        Public Sub New(ByVal ParamArray arguments As Object())
            Me.Arguments = arguments
        End Sub
    End Class
End Module
