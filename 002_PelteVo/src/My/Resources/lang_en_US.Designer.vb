Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class lang_en_US

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PelteVo.lang-en-US", GetType(lang_en_US).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property id001() As String
            Get
                Return ResourceManager.GetString("id001", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id002() As String
            Get
                Return ResourceManager.GetString("id002", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id003() As String
            Get
                Return ResourceManager.GetString("id003", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id004() As String
            Get
                Return ResourceManager.GetString("id004", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id005() As String
            Get
                Return ResourceManager.GetString("id005", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id006() As String
            Get
                Return ResourceManager.GetString("id006", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id007() As String
            Get
                Return ResourceManager.GetString("id007", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id008() As String
            Get
                Return ResourceManager.GetString("id008", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id009() As String
            Get
                Return ResourceManager.GetString("id009", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id010() As String
            Get
                Return ResourceManager.GetString("id010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id011() As String
            Get
                Return ResourceManager.GetString("id011", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id012() As String
            Get
                Return ResourceManager.GetString("id012", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id013() As String
            Get
                Return ResourceManager.GetString("id013", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id014() As String
            Get
                Return ResourceManager.GetString("id014", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id015() As String
            Get
                Return ResourceManager.GetString("id015", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id016() As String
            Get
                Return ResourceManager.GetString("id016", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id017() As String
            Get
                Return ResourceManager.GetString("id017", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id018() As String
            Get
                Return ResourceManager.GetString("id018", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id019() As String
            Get
                Return ResourceManager.GetString("id019", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id020() As String
            Get
                Return ResourceManager.GetString("id020", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id021() As String
            Get
                Return ResourceManager.GetString("id021", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id022() As String
            Get
                Return ResourceManager.GetString("id022", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id023() As String
            Get
                Return ResourceManager.GetString("id023", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id024() As String
            Get
                Return ResourceManager.GetString("id024", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id025() As String
            Get
                Return ResourceManager.GetString("id025", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id026() As String
            Get
                Return ResourceManager.GetString("id026", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id027() As String
            Get
                Return ResourceManager.GetString("id027", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id028() As String
            Get
                Return ResourceManager.GetString("id028", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id029() As String
            Get
                Return ResourceManager.GetString("id029", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id030() As String
            Get
                Return ResourceManager.GetString("id030", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id031() As String
            Get
                Return ResourceManager.GetString("id031", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id032() As String
            Get
                Return ResourceManager.GetString("id032", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id033() As String
            Get
                Return ResourceManager.GetString("id033", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id034() As String
            Get
                Return ResourceManager.GetString("id034", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id035() As String
            Get
                Return ResourceManager.GetString("id035", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id036() As String
            Get
                Return ResourceManager.GetString("id036", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id037() As String
            Get
                Return ResourceManager.GetString("id037", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id038() As String
            Get
                Return ResourceManager.GetString("id038", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id039() As String
            Get
                Return ResourceManager.GetString("id039", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id040() As String
            Get
                Return ResourceManager.GetString("id040", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id041() As String
            Get
                Return ResourceManager.GetString("id041", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id042() As String
            Get
                Return ResourceManager.GetString("id042", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id043() As String
            Get
                Return ResourceManager.GetString("id043", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id044() As String
            Get
                Return ResourceManager.GetString("id044", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id045() As String
            Get
                Return ResourceManager.GetString("id045", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id046() As String
            Get
                Return ResourceManager.GetString("id046", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id047() As String
            Get
                Return ResourceManager.GetString("id047", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id048() As String
            Get
                Return ResourceManager.GetString("id048", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id049() As String
            Get
                Return ResourceManager.GetString("id049", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id050() As String
            Get
                Return ResourceManager.GetString("id050", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id051() As String
            Get
                Return ResourceManager.GetString("id051", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id052() As String
            Get
                Return ResourceManager.GetString("id052", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id053() As String
            Get
                Return ResourceManager.GetString("id053", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id054() As String
            Get
                Return ResourceManager.GetString("id054", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id055() As String
            Get
                Return ResourceManager.GetString("id055", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id056() As String
            Get
                Return ResourceManager.GetString("id056", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id057() As String
            Get
                Return ResourceManager.GetString("id057", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id058() As String
            Get
                Return ResourceManager.GetString("id058", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id059() As String
            Get
                Return ResourceManager.GetString("id059", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id060() As String
            Get
                Return ResourceManager.GetString("id060", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id061() As String
            Get
                Return ResourceManager.GetString("id061", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id062() As String
            Get
                Return ResourceManager.GetString("id062", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id063() As String
            Get
                Return ResourceManager.GetString("id063", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id064() As String
            Get
                Return ResourceManager.GetString("id064", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id065() As String
            Get
                Return ResourceManager.GetString("id065", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id066() As String
            Get
                Return ResourceManager.GetString("id066", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id067() As String
            Get
                Return ResourceManager.GetString("id067", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id068() As String
            Get
                Return ResourceManager.GetString("id068", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id069() As String
            Get
                Return ResourceManager.GetString("id069", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id070() As String
            Get
                Return ResourceManager.GetString("id070", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id071() As String
            Get
                Return ResourceManager.GetString("id071", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id072() As String
            Get
                Return ResourceManager.GetString("id072", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id073() As String
            Get
                Return ResourceManager.GetString("id073", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id074() As String
            Get
                Return ResourceManager.GetString("id074", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id075() As String
            Get
                Return ResourceManager.GetString("id075", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id076() As String
            Get
                Return ResourceManager.GetString("id076", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id077() As String
            Get
                Return ResourceManager.GetString("id077", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id078() As String
            Get
                Return ResourceManager.GetString("id078", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id079() As String
            Get
                Return ResourceManager.GetString("id079", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id080() As String
            Get
                Return ResourceManager.GetString("id080", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id081() As String
            Get
                Return ResourceManager.GetString("id081", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id082() As String
            Get
                Return ResourceManager.GetString("id082", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id083() As String
            Get
                Return ResourceManager.GetString("id083", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id084() As String
            Get
                Return ResourceManager.GetString("id084", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id085() As String
            Get
                Return ResourceManager.GetString("id085", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id086() As String
            Get
                Return ResourceManager.GetString("id086", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id087() As String
            Get
                Return ResourceManager.GetString("id087", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id088() As String
            Get
                Return ResourceManager.GetString("id088", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id089() As String
            Get
                Return ResourceManager.GetString("id089", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id090() As String
            Get
                Return ResourceManager.GetString("id090", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id091() As String
            Get
                Return ResourceManager.GetString("id091", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id092() As String
            Get
                Return ResourceManager.GetString("id092", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id093() As String
            Get
                Return ResourceManager.GetString("id093", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id094() As String
            Get
                Return ResourceManager.GetString("id094", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id095() As String
            Get
                Return ResourceManager.GetString("id095", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id096() As String
            Get
                Return ResourceManager.GetString("id096", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id097() As String
            Get
                Return ResourceManager.GetString("id097", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id098() As String
            Get
                Return ResourceManager.GetString("id098", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id099() As String
            Get
                Return ResourceManager.GetString("id099", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id100() As String
            Get
                Return ResourceManager.GetString("id100", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id101() As String
            Get
                Return ResourceManager.GetString("id101", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id102() As String
            Get
                Return ResourceManager.GetString("id102", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id103() As String
            Get
                Return ResourceManager.GetString("id103", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id104() As String
            Get
                Return ResourceManager.GetString("id104", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id105() As String
            Get
                Return ResourceManager.GetString("id105", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id106() As String
            Get
                Return ResourceManager.GetString("id106", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id107() As String
            Get
                Return ResourceManager.GetString("id107", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id108() As String
            Get
                Return ResourceManager.GetString("id108", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id109() As String
            Get
                Return ResourceManager.GetString("id109", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id110() As String
            Get
                Return ResourceManager.GetString("id110", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id111() As String
            Get
                Return ResourceManager.GetString("id111", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id112() As String
            Get
                Return ResourceManager.GetString("id112", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id113() As String
            Get
                Return ResourceManager.GetString("id113", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id114() As String
            Get
                Return ResourceManager.GetString("id114", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id115() As String
            Get
                Return ResourceManager.GetString("id115", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id116() As String
            Get
                Return ResourceManager.GetString("id116", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id117() As String
            Get
                Return ResourceManager.GetString("id117", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id118() As String
            Get
                Return ResourceManager.GetString("id118", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id119() As String
            Get
                Return ResourceManager.GetString("id119", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id120() As String
            Get
                Return ResourceManager.GetString("id120", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id121() As String
            Get
                Return ResourceManager.GetString("id121", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id122() As String
            Get
                Return ResourceManager.GetString("id122", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id123() As String
            Get
                Return ResourceManager.GetString("id123", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id124() As String
            Get
                Return ResourceManager.GetString("id124", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id125() As String
            Get
                Return ResourceManager.GetString("id125", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id126() As String
            Get
                Return ResourceManager.GetString("id126", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id127() As String
            Get
                Return ResourceManager.GetString("id127", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id128() As String
            Get
                Return ResourceManager.GetString("id128", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id129() As String
            Get
                Return ResourceManager.GetString("id129", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id130() As String
            Get
                Return ResourceManager.GetString("id130", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id131() As String
            Get
                Return ResourceManager.GetString("id131", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id132() As String
            Get
                Return ResourceManager.GetString("id132", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id133() As String
            Get
                Return ResourceManager.GetString("id133", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id134() As String
            Get
                Return ResourceManager.GetString("id134", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id135() As String
            Get
                Return ResourceManager.GetString("id135", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id136() As String
            Get
                Return ResourceManager.GetString("id136", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id137() As String
            Get
                Return ResourceManager.GetString("id137", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id138() As String
            Get
                Return ResourceManager.GetString("id138", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id139() As String
            Get
                Return ResourceManager.GetString("id139", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id140() As String
            Get
                Return ResourceManager.GetString("id140", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id141() As String
            Get
                Return ResourceManager.GetString("id141", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id142() As String
            Get
                Return ResourceManager.GetString("id142", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id143() As String
            Get
                Return ResourceManager.GetString("id143", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id144() As String
            Get
                Return ResourceManager.GetString("id144", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id145() As String
            Get
                Return ResourceManager.GetString("id145", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id146() As String
            Get
                Return ResourceManager.GetString("id146", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id147() As String
            Get
                Return ResourceManager.GetString("id147", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id148() As String
            Get
                Return ResourceManager.GetString("id148", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id149() As String
            Get
                Return ResourceManager.GetString("id149", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id150() As String
            Get
                Return ResourceManager.GetString("id150", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id151() As String
            Get
                Return ResourceManager.GetString("id151", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id152() As String
            Get
                Return ResourceManager.GetString("id152", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id153() As String
            Get
                Return ResourceManager.GetString("id153", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id154() As String
            Get
                Return ResourceManager.GetString("id154", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id155() As String
            Get
                Return ResourceManager.GetString("id155", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id156() As String
            Get
                Return ResourceManager.GetString("id156", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id157() As String
            Get
                Return ResourceManager.GetString("id157", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id158() As String
            Get
                Return ResourceManager.GetString("id158", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id159() As String
            Get
                Return ResourceManager.GetString("id159", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id160() As String
            Get
                Return ResourceManager.GetString("id160", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id161() As String
            Get
                Return ResourceManager.GetString("id161", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id162() As String
            Get
                Return ResourceManager.GetString("id162", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id163() As String
            Get
                Return ResourceManager.GetString("id163", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id164() As String
            Get
                Return ResourceManager.GetString("id164", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id165() As String
            Get
                Return ResourceManager.GetString("id165", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id166() As String
            Get
                Return ResourceManager.GetString("id166", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id167() As String
            Get
                Return ResourceManager.GetString("id167", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id168() As String
            Get
                Return ResourceManager.GetString("id168", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id169() As String
            Get
                Return ResourceManager.GetString("id169", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id170() As String
            Get
                Return ResourceManager.GetString("id170", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id171() As String
            Get
                Return ResourceManager.GetString("id171", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id172() As String
            Get
                Return ResourceManager.GetString("id172", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id173() As String
            Get
                Return ResourceManager.GetString("id173", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id174() As String
            Get
                Return ResourceManager.GetString("id174", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id175() As String
            Get
                Return ResourceManager.GetString("id175", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id176() As String
            Get
                Return ResourceManager.GetString("id176", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id177() As String
            Get
                Return ResourceManager.GetString("id177", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id178() As String
            Get
                Return ResourceManager.GetString("id178", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id179() As String
            Get
                Return ResourceManager.GetString("id179", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id180() As String
            Get
                Return ResourceManager.GetString("id180", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id181() As String
            Get
                Return ResourceManager.GetString("id181", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id182() As String
            Get
                Return ResourceManager.GetString("id182", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id183() As String
            Get
                Return ResourceManager.GetString("id183", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id184() As String
            Get
                Return ResourceManager.GetString("id184", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id185() As String
            Get
                Return ResourceManager.GetString("id185", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id186() As String
            Get
                Return ResourceManager.GetString("id186", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id187() As String
            Get
                Return ResourceManager.GetString("id187", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id188() As String
            Get
                Return ResourceManager.GetString("id188", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id189() As String
            Get
                Return ResourceManager.GetString("id189", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id190() As String
            Get
                Return ResourceManager.GetString("id190", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id191() As String
            Get
                Return ResourceManager.GetString("id191", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id192() As String
            Get
                Return ResourceManager.GetString("id192", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id193() As String
            Get
                Return ResourceManager.GetString("id193", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id194() As String
            Get
                Return ResourceManager.GetString("id194", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id195() As String
            Get
                Return ResourceManager.GetString("id195", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id196() As String
            Get
                Return ResourceManager.GetString("id196", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id197() As String
            Get
                Return ResourceManager.GetString("id197", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id198() As String
            Get
                Return ResourceManager.GetString("id198", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id199() As String
            Get
                Return ResourceManager.GetString("id199", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id200() As String
            Get
                Return ResourceManager.GetString("id200", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id201() As String
            Get
                Return ResourceManager.GetString("id201", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id2010() As String
            Get
                Return ResourceManager.GetString("id2010", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id202() As String
            Get
                Return ResourceManager.GetString("id202", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id203() As String
            Get
                Return ResourceManager.GetString("id203", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id204() As String
            Get
                Return ResourceManager.GetString("id204", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id205() As String
            Get
                Return ResourceManager.GetString("id205", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id206() As String
            Get
                Return ResourceManager.GetString("id206", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id207() As String
            Get
                Return ResourceManager.GetString("id207", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id208() As String
            Get
                Return ResourceManager.GetString("id208", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id209() As String
            Get
                Return ResourceManager.GetString("id209", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id210() As String
            Get
                Return ResourceManager.GetString("id210", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property id211() As String
            Get
                Return ResourceManager.GetString("id211", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
