Imports System.Security.Claims
Imports Microsoft.AspNet.Identity
Imports Microsoft.AspNet.Identity.EntityFramework
Imports Microsoft.AspNet.Identity.Owin
Imports Microsoft.Owin

Public Class ApplicationUser
    Inherits IdentityUser

    Public Function GenerateUserIdentityAsync(manager As UserManager(Of ApplicationUser)) As Task(Of ClaimsIdentity)
        ' Marks the identity with the application cookie authentication type, so cookie
        ' authentication set up with that type can issue a sign-in cookie from it.
        Return manager.CreateIdentityAsync(Me, DefaultAuthenticationTypes.ApplicationCookie)
    End Function
End Class

Public Class ApplicationDbContext
    Inherits IdentityDbContext(Of ApplicationUser)

    Public Sub New()
        ' Uses the connection string named DefaultConnection; throwIfV1Schema False keeps the
        ' context from throwing when it meets the older Identity v1 schema.
        MyBase.New("DefaultConnection", throwIfV1Schema:=False)
    End Sub

    Public Shared Function Create() As ApplicationDbContext
        Return New ApplicationDbContext()
    End Function
End Class

Public Class ApplicationUserManager
    Inherits UserManager(Of ApplicationUser)

    Public Sub New(store As IUserStore(Of ApplicationUser))
        MyBase.New(store)
    End Sub

    Public Shared Function Create(options As IdentityFactoryOptions(Of ApplicationUserManager), context As IOwinContext) As ApplicationUserManager
        ' Reads the ApplicationDbContext already stored in the OWIN context, so that context must
        ' be registered before this runs, and the store shares that request's context.
        Return New ApplicationUserManager(New UserStore(Of ApplicationUser)(context.Get(Of ApplicationDbContext)()))
    End Function
End Class

Public Class ApplicationSignInManager
    Inherits SignInManager(Of ApplicationUser, String)

    Public Sub New(userManager As ApplicationUserManager, authenticationManager As Security.IAuthenticationManager)
        MyBase.New(userManager, authenticationManager)
    End Sub

    Public Shared Function Create(options As IdentityFactoryOptions(Of ApplicationSignInManager), context As IOwinContext) As ApplicationSignInManager
        ' Needs the ApplicationUserManager already registered in the OWIN context;
        ' context.Authentication supplies the request's manager that issues and clears the sign-in
        ' cookie.
        Return New ApplicationSignInManager(context.GetUserManager(Of ApplicationUserManager)(), context.Authentication)
    End Function
End Class
