Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.Owin
Imports Microsoft.Owin
Imports Microsoft.Owin.Security.Cookies
Imports Owin

Partial Public Class Startup
    ' Para obtener más información sobre cómo configurar la autenticación, visite https://go.microsoft.com/fwlink/?LinkId=301864
    Public Sub ConfigureAuth(app As IAppBuilder)
        ' La configuración de ApplicationDbContext se registra como una única instancia por solicitud
        app.CreatePerOwinContext(AddressOf ApplicationDbContext.Create)
        ' Each factory runs once per OWIN request, and its result is kept in that request's
        ' context, so all code in one request shares a single manager. The 30-minute
        ' security-stamp check below gets its user manager from the context this way.
        app.CreatePerOwinContext(Of ApplicationUserManager)(AddressOf ApplicationUserManager.Create)
        app.CreatePerOwinContext(Of ApplicationSignInManager)(AddressOf ApplicationSignInManager.Create)

        ' Habilitar el uso de una cookie para autenticar la lógica de la aplicación
        app.UseCookieAuthentication(New CookieAuthenticationOptions() With {
            .AuthenticationType = DefaultAuthenticationTypes.ApplicationCookie,
            .Provider = New CookieAuthenticationProvider() With {
                .OnValidateIdentity = SecurityStampValidator.OnValidateIdentity(Of ApplicationUserManager, ApplicationUser)(
                    validateInterval:=TimeSpan.FromMinutes(30),
                    regenerateIdentity:=Function(manager, user) user.GenerateUserIdentityAsync(manager)
                )
            },
            .LoginPath = New PathString("/Account/Login")
        })

        ' Utilizado para almacenar temporalmente la información del usuario al verificar el segundo factor en el flujo de autenticación de dos factores.
        app.UseExternalSignInCookie(DefaultAuthenticationTypes.ExternalCookie)

        ' Use el siguiente código para recordar la verificación del proveedor de inicio de sesión de segundo factor, como el número de teléfono o el correo electrónico.
        ' Active esta opción permite recordar el segundo factor de verificación durante el inicio de sesión de los usuarios desde el dispositivo donde recuerga que realizó el inicio de sesión.
        ' Esto es similar a la opción Recordarme al iniciar sesión.
        app.UseTwoFactorSignInCookie(DefaultAuthenticationTypes.TwoFactorCookie, TimeSpan.FromMinutes(5))
        ' Unlike the five-minute two-factor sign-in cookie above, this cookie remembers the
        ' browser, so later sign-ins from it can skip the second factor.
        app.UseTwoFactorRememberBrowserCookie(DefaultAuthenticationTypes.TwoFactorRememberBrowserCookie)
    End Sub
End Class
