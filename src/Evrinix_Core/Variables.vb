Imports System.Configuration

Public Module Variables

    ''' <summary>
    ''' Shows the admin tools. It starts from the appSettings key isDevMode of the running program's
    ''' .config file, and is False where the key is absent.
    ''' </summary>
    Public isDevMode As Boolean = LCase(ConfigurationManager.AppSettings("isDevMode")) = "true"

    ''' <summary>
    ''' The product colour of tags.
    ''' </summary>
    Public colorEvrinix As System.Drawing.Color = System.Drawing.Color.FromArgb(0, 112, 192)

End Module
