' OWIN startup entry that delegates the whole pipeline setup to ConfigureAuth.
Option Strict Off
Option Explicit On

Imports Microsoft.Owin
Imports Owin

Partial Public Class Startup
    Public Sub Configuration(app As IAppBuilder)
        ConfigureAuth(app)
    End Sub
End Class
