Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Public Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Daltatia.Licence.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized string similar to &apos;{0}&apos; is an invalid hexadecimal string..
        '''</summary>
        Public ReadOnly Property ErreurCleInvalide() As String
            Get
                Return ResourceManager.GetString("ErreurCleInvalide", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Clé d&apos;activation.
        '''</summary>
        Public ReadOnly Property LicenceCle_FormTitle() As String
            Get
                Return ResourceManager.GetString("LicenceCle_FormTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Licence de territoire.
        '''</summary>
        Public ReadOnly Property LicenceTerritoire_FormTitle() As String
            Get
                Return ResourceManager.GetString("LicenceTerritoire_FormTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to &lt;Programme sans numéro de série&gt;.
        '''</summary>
        Public ReadOnly Property ListeTerritoire_FormTitle() As String
            Get
                Return ResourceManager.GetString("ListeTerritoire_FormTitle", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pour continuer à bénéficier des services d&apos;DALTATIA Technologies, il est nécessaire de posséder la licence du produit.
        '''</summary>
        Public ReadOnly Property MsgAvisLicEvalExpire() As String
            Get
                Return ResourceManager.GetString("MsgAvisLicEvalExpire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pour continuer à bénéficier des services d&apos;DALTATIA Technologies, il est nécessaire de mettre à jour la licence du produit.
        '''</summary>
        Public ReadOnly Property MsgAvisLicExpire() As String
            Get
                Return ResourceManager.GetString("MsgAvisLicExpire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Un fichier de licence est déjà existant..
        '''</summary>
        Public ReadOnly Property MsgFichierLicExists() As String
            Get
                Return ResourceManager.GetString("MsgFichierLicExists", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Le fichier de licence n&apos;est pas valide..
        '''</summary>
        Public ReadOnly Property MsgFichierLicInvalid() As String
            Get
                Return ResourceManager.GetString("MsgFichierLicInvalid", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Impossible de trouver le fichier de licence..
        '''</summary>
        Public ReadOnly Property MsgFichierLicNotFound() As String
            Get
                Return ResourceManager.GetString("MsgFichierLicNotFound", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Pour intégrer cette licence, appuyez sur le bouton &quot;Mettre à niveau la licence&quot; puis sélectionner le fichier de licence correspondant. Le logiciel redémarrera après l&apos;intégration de la licence..
        '''</summary>
        Public ReadOnly Property MsgLicence1() As String
            Get
                Return ResourceManager.GetString("MsgLicence1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Si vous ne disposez pas d&apos;un fichier de licence, sélectionnez le bouton ci-dessous pour débuter votre utilisation..
        '''</summary>
        Public ReadOnly Property MsgLicence2() As String
            Get
                Return ResourceManager.GetString("MsgLicence2", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Le programme sans numéro de série n&apos;est pas compatible avec les licences de territoire..
        '''</summary>
        Public ReadOnly Property MsgLicenceNoTerr() As String
            Get
                Return ResourceManager.GetString("MsgLicenceNoTerr", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Licence DALTATIA Technologies.
        '''</summary>
        Public ReadOnly Property MsgLicenceTitre() As String
            Get
                Return ResourceManager.GetString("MsgLicenceTitre", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Le support / services logiciels associés aux licences du produit &quot;{0}&quot; sont arrivés à échéance le {1}..
        '''</summary>
        Public ReadOnly Property MsgLicEvalExpire() As String
            Get
                Return ResourceManager.GetString("MsgLicEvalExpire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Le support / services logiciels associés aux licences du produit &quot;{0}&quot; sont arrivés à échéance le {1}..
        '''</summary>
        Public ReadOnly Property MsgLicExpire() As String
            Get
                Return ResourceManager.GetString("MsgLicExpire", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Numéro de série existant dans le programme («.
        '''</summary>
        Public ReadOnly Property MsgTerritoireActive1() As String
            Get
                Return ResourceManager.GetString("MsgTerritoireActive1", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Numéro de série existants dans le programme («.
        '''</summary>
        Public ReadOnly Property MsgTerritoireActiveN() As String
            Get
                Return ResourceManager.GetString("MsgTerritoireActiveN", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Fichier de licence DALTATIA Technologies.
        '''</summary>
        Public ReadOnly Property TitleFichierLic() As String
            Get
                Return ResourceManager.GetString("TitleFichierLic", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
