Option Strict On
Option Explicit On

Namespace My

    ''' <summary>
    ''' My.Settings: the settings class of Settings.Designer.vb.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
    Friend Module MySettingsProperty

        ''' <summary>
        ''' Gives My.Settings.
        ''' </summary>
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
        Friend ReadOnly Property Settings() As Global.SmartSiteUtility.Settings
            Get
                ' Returns the shared Default instance, so every My.Settings access in the program
                ' reads and writes the same settings object.
                Return Global.SmartSiteUtility.Settings.Default
            End Get
        End Property
    End Module
End Namespace
