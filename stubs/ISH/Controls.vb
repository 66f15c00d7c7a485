' Stand-in for the host's shared controls, theme, help and rights (ISH, ISH.BLL, ISH.ISH_Theming,
' ISH.RKVView...). Sign-in is not rebuilt: the host sets the signed-in user and that user's policy.
Namespace ISH
    Public Class ISH_DataGridView
        Inherits DataGridView
    End Class

    Public Class ISH_LinkColumn
        Inherits DataGridViewLinkColumn
    End Class
End Namespace

Namespace ISH.ISH_Theming
    Public Class Theming
        Public Shared ReadOnly Property CurrentTheme As New Theme
    End Class

    Public Class Theme
        Public ReadOnly Property TextColor As Color = Color.Black
        Public ReadOnly Property AccentColor As Color = Color.SteelBlue
    End Class
End Namespace

Namespace ISH.RKVView.CommonUIControls.Tools
    Public Class DataGridViewServiceProvider
        Public Shared Sub Fill(ByVal Grid As DataGridView, ByVal Data As DataTable)
            Grid.DataSource = Data
        End Sub
    End Class
End Namespace

Namespace ISH.BLL
    Public Class ISHHelpProvider
        Inherits HelpProvider
        ''' <summary>
        ''' The help file lies beside the plug-in's assembly, named like it.
        ''' </summary>
        Public Sub InitializeHelpNamespaceFromType(ByVal PlugInType As Type)
            HelpNamespace = IO.Path.ChangeExtension(PlugInType.Assembly.Location, ".chm")
        End Sub
    End Class

    Public Class LROOEUser
        Public Property ID As Integer
        Public Property Name As String
        Public Property Policy As New LROOESecurityPolicy
    End Class

    Public Class LROOESecurityPolicy
        Public Property AllowWrite As Boolean
        Public Property GroupLevel As Integer = Integer.MaxValue
    End Class

    Public Class LROOESecurityProvider
        Public Shared Property CurrentUser As LROOEUser

        ''' <summary>
        ''' The signed-in user's policy; without a user, one that allows nothing.
        ''' </summary>
        Public Shared Function GetInheritedSecPolicyProjectDependend(ByVal ProvidedName As String, ByVal ObjectIds As String()) As LROOESecurityPolicy
            Return If(CurrentUser Is Nothing, New LROOESecurityPolicy, CurrentUser.Policy)
        End Function
    End Class
End Namespace
