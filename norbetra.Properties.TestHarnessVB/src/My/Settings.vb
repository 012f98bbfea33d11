' Provides one shared, synchronized settings object, reached through My.Settings, that exposes a
' per-user settings-file name and a fixed database connection string. When the settings load, the
' file name is resolved against the application's startup folder and, if that file exists, a
' RuntimeSettings built from it is stored in Globals.currentRuntimeSettings and then applies its
' values to this object. In a WindowsForms project, the first read of Default also hooks
' application shutdown so that settings are saved on exit.
Option Strict On
Option Explicit On

Imports norbetra.Properties

Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        ''' <summary>
        ''' Created once when the class initializes; the Synchronized wrapper serializes access from
        ''' several threads to the same instance.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        ' Saves only when the application's SaveMySettingsOnExit flag is True at shutdown.
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               ' The outer check skips the lock on most reads, and the inner check stops two
               ' threads that both passed it from attaching the Shutdown handler twice.
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        ''' <summary>
        ''' User-scoped, so it can be changed and saved per user; the default "Profile2.xml" is a
        ''' bare file name, resolved against the startup folder when settings load.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Profile2.xml")>  _
        Public Property runtimeSettingsFile() As String
            Get
                Return CType(Me("runtimeSettingsFile"),String)
            End Get
            Set
                Me("runtimeSettingsFile") = value
            End Set
        End Property
        
        ''' <summary>
        ''' Application-scoped, so it is read-only at run time and is taken only from configuration
        ''' or this default.
        ''' </summary>
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Data Source=.\SQLEXPRESS;AttachDbFilename=E:\_Projects\WindowsForms\norbetra.Propert"& _ 
            "ies\norbetra.Properties.TestHarnessCS\Data\Profile1DB.mdf;Integrated Security=True;User"& _ 
            " Instance=True"),  _
         Global.System.Configuration.SpecialSettingAttribute(Global.System.Configuration.SpecialSetting.ConnectionString)>  _
        Public ReadOnly Property connectionString() As String
            Get
                Return CType(Me("connectionString"),String)
            End Get
        End Property
        
        Private Sub MySettings_SettingsLoaded(ByVal sender As Object, ByVal e As System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            ' A relative name is appended to the startup folder, so "Profile2.xml" becomes
            ' <startup folder>\Profile2.xml; an absolute value would replace the folder entirely.
            Dim path As String = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, Me("runtimeSettingsFile").ToString)
            If Not System.IO.File.Exists(path) Then
                System.Windows.Forms.MessageBox.Show("File does not exist:" & vbCrLf & path)
                ' When the file is missing, a message is shown and Globals.currentRuntimeSettings
                ' is left untouched.
                Exit Sub
            End If

            Try
                Globals.currentRuntimeSettings = New RuntimeSettings(path)
                ' The file must be parsed into RuntimeSettings before assignSettings copies its
                ' values into this object.
                Globals.currentRuntimeSettings.assignSettings(Me)

            Catch ex As RuntimeSettingsException
                ' Only RuntimeSettingsException is caught here and reported with its key and data
                ' type; any other exception propagates from the load event.
                System.Windows.Forms.MessageBox.Show(ex.Message & vbCrLf & "key = " & ex.key & vbCrLf & "dataType = " & ex.dataType)

            End Try
        End Sub
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")> _
        Friend ReadOnly Property Settings() As My.MySettings
            Get
                ' Every My.Settings access goes through Default, so the shutdown-hook check runs
                ' on each read.
                Return My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
