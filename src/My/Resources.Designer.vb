Option Strict On
Option Explicit On

Namespace My.Resources

    'The project's resources, embedded from the Resources folder.
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Friend ReadOnly Property paintbrush2() As Global.System.Drawing.Icon
            Get
                Return New Global.System.Drawing.Icon(GetType(Resources).Assembly.GetManifestResourceStream("smsParser.paintbrush2.ico"))
            End Get
        End Property
    End Module
End Namespace
