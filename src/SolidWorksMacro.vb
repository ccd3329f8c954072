' Runs as a hosted SolidWorks macro: the Startup event, raised once base initialization finishes,
' gets the SldWorks application and then calls main. The application comes from the host when it
' can be read. Otherwise the code climbs the parent-process chain through WMI to the sldworks
' process and fetches its object from the COM running object table. main accepts only an open part
' or assembly and hands swApp to Form1, which adds the configurations, so swApp must be set before
' main runs.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports System.Management

<Microsoft.VisualStudio.Tools.Applications.Contract.EntryPointAttribute(0)> _
Public NotInheritable Class SolidWorksMacro
    Inherits SolidWorks.OuterDispProxy

    ''' <summary>
    ''' Assigned in the Startup handler and passed on to Form1; main reads the active document
    ''' through it.
    ''' </summary>
    Public swApp As SldWorks

    ''' <summary>
    ''' Builds the item moniker used as the lookup key in the running object table.
    ''' </summary>
    <DllImport("ole32.dll", EntryPoint:="CreateItemMoniker")> _
    Private Shared Function CreateItemMoniker(<MarshalAs(UnmanagedType.LPWStr)> ByVal lpszDelim As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpszItem As String, ByRef ppmk As IMoniker) As Integer
    End Function

    <DllImport("ole32.dll", EntryPoint:="GetRunningObjectTable")> _
    Private Shared Function GetRunningObjectTable(ByVal reserved As UInteger, ByRef pprot As IRunningObjectTable) As Integer
    End Function

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal initArgs As System.AddIn.Contract.Collections.IRemoteArgumentArrayContract)
        MyBase.New(initArgs)
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides ReadOnly Property PrimaryCookie() As String
        Get
            Return "SolidWorksAddinApplication"
        End Get
    End Property

    Public Event Startup As System.EventHandler

    Public Event Shutdown As System.EventHandler

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub OnStartup()
        MyBase.OnStartup()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub FinishInitialization()
        MyBase.FinishInitialization()
        ' Raising Startup here is what runs SolidWorksMacro_Startup, after the base class has
        ' finished initializing.
        RaiseEvent Startup(Me, System.EventArgs.Empty)
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub OnShutdown()
        ' Shutdown is raised before the base teardown.
        RaiseEvent Shutdown(Me, System.EventArgs.Empty)
        MyBase.OnShutdown()
    End Sub

    Public Sub main()
        'Essentially, this is the macro...  All macro content appears here!

        'First, ensure we have an active document before running..
        If swApp.ActiveDoc Is Nothing Then
            MessageBox.Show("You must have a part or assembly open to add configurations!", "ActiveDoc is NULL...", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Exit Sub
        Else
            'Determine whether we are working with a drawing, if so, exit..
            If CType(swApp.ActiveDoc, ModelDoc2).GetType = swDocumentTypes_e.swDocDRAWING Then
                MessageBox.Show("This macro can only be ran on parts and assemblies!", "Drawings Not Allowed...", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Exit Sub
            End If
        End If

        ' ShowDialog is modal, so main returns only after the form closes. swApp is set first
        ' because the button handler reads the active document through it.
        Dim builder As New Form1
        builder.swApp = swApp
        builder.ShowDialog()

    End Sub


    ''' <summary>
    ''' The SldWorks swApp variable is pre-assigned for you.
    ''' </summary>
    Private Sub SolidWorksMacro_Startup(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Startup
        ' Handles addin Startup, this is a starting place for your tasks during startup
        Dim appReadFailed As Boolean = False
        Try
            Me.swApp = Me.SolidWorksApplication
        Catch ex As Exception
            ' appReadFailed is True when the host application cannot be read; that path looks
            ' SolidWorks up through the running object table instead.
            appReadFailed = True
        End Try
        If appReadFailed = False Then
            ' Setup and cleanup failures are only written to debug output, so main still runs and
            ' cleanup is still attempted.
            If RunMacro() = SolidWorks.RunMacroResult.RunMacroOK Then
                Try
                    Me.SwMacroSetup()
                Catch ex As Exception
                    Debug.WriteLine(ex.ToString())
                End Try
                main()
                Try
                    Me.SwMacroCleanup()
                Catch ex As Exception
                    Debug.WriteLine(ex.ToString())
                End Try
            End If
        Else
            Try
                ' Climbs from this process through its ancestors until one named sldworks is found
                ' or no parent is returned. The name comparison ignores case.
                Dim proc As Process = GetParentProcess(Process.GetCurrentProcess())
                While Not proc Is Nothing
                    If String.Compare(proc.ProcessName, "sldworks", True) = 0 Then
                        Exit While
                    End If
                    proc = GetParentProcess(proc)
                End While
                Dim moniker As IMoniker = Nothing
                Dim rot As IRunningObjectTable = Nothing
                ' The key is the prefix plus the process ID, so PID 4120 gives
                ' SolidWorks_PID_4120.
                CreateItemMoniker(Nothing, "SolidWorks_PID_" + proc.Id.ToString(), moniker)
                GetRunningObjectTable(0, rot)
                Dim obj As Object = Nothing
                ' When the table has no such entry, obj stays Nothing and swApp keeps its previous
                ' value.
                rot.GetObject(moniker, obj)
                If Not obj Is Nothing Then
                    Me.swApp = DirectCast(obj, SldWorks)
                End If
            Catch ex As Exception
                Throw ex
            End Try
            ' main runs on this path whether or not the lookup assigned swApp.
            main()
        End If
    End Sub

    Private Sub SolidWorksMacro_Shutdown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shutdown
        ' Handles addin shutdown, this is a starting place for your cleanup tasks


    End Sub

   
    Private Function GetParentProcess(ByVal childProc As Process) As Process
        ' Selects the WMI Win32_Process row for the child's ID so its ParentProcessId can be read.
        Dim WmiQueryString As String = "Select * from Win32_Process where ProcessID=" + childProc.Id.ToString
        Using Searcher As New ManagementObjectSearcher(New WqlObjectQuery(WmiQueryString))
            If Searcher Is Nothing Then
                Return Nothing
            End If

            Using results As ManagementObjectCollection = Searcher.Get()
                For Each mgObject As ManagementObject In results
                    Dim parentPid As Integer = 0
                    ' The first row whose ParentProcessId parses as an integer gives the parent.
                    ' Process.GetProcessById throws if no process with that ID is running.
                    If Int32.TryParse(mgObject.GetPropertyValue("ParentProcessId").ToString(), parentPid) Then
                        Return Process.GetProcessById(parentPid)
                    End If
                Next
            End Using
        End Using
        ' Reached when no row matches or none parses, which ends the caller's parent walk.
        Return Nothing

    End Function


End Class
