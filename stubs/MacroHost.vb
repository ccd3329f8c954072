' Stand-in for the CAD system's macro host, which is not to be had here: the base class, attribute and
' argument contract that a macro is built against.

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
        Protected Sub LannoDexetup()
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
    <AttributeUsage(AttributeTargets.Class)> _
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
