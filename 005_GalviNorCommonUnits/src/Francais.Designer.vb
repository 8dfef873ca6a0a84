'''<summary>
'''  A strongly-typed resource class, for looking up localized strings, etc.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
 Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
Friend Class Francais

    Private Shared resourceMan As Global.System.Resources.ResourceManager

    Private Shared resourceCulture As Global.System.Globalization.CultureInfo

    Friend Sub New()
        MyBase.New()
    End Sub

    '''<summary>
    '''  Returns the cached ResourceManager instance used by this class.
    '''</summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
        Get
            If Object.ReferenceEquals(resourceMan, Nothing) Then
                Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GalviNor.Common.Units.Francais", GetType(Francais).Assembly)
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

    Friend Shared ReadOnly Property Buffer() As String
        Get
            Return ResourceManager.GetString("Buffer", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_101() As String
        Get
            Return ResourceManager.GetString("STR_101", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_102() As String
        Get
            Return ResourceManager.GetString("STR_102", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_103() As String
        Get
            Return ResourceManager.GetString("STR_103", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_104() As String
        Get
            Return ResourceManager.GetString("STR_104", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_105() As String
        Get
            Return ResourceManager.GetString("STR_105", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_106() As String
        Get
            Return ResourceManager.GetString("STR_106", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_107() As String
        Get
            Return ResourceManager.GetString("STR_107", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11033() As String
        Get
            Return ResourceManager.GetString("STR_11033", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11034() As String
        Get
            Return ResourceManager.GetString("STR_11034", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11035() As String
        Get
            Return ResourceManager.GetString("STR_11035", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11038() As String
        Get
            Return ResourceManager.GetString("STR_11038", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11039() As String
        Get
            Return ResourceManager.GetString("STR_11039", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11040() As String
        Get
            Return ResourceManager.GetString("STR_11040", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11041() As String
        Get
            Return ResourceManager.GetString("STR_11041", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11048() As String
        Get
            Return ResourceManager.GetString("STR_11048", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11049() As String
        Get
            Return ResourceManager.GetString("STR_11049", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11050() As String
        Get
            Return ResourceManager.GetString("STR_11050", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11051() As String
        Get
            Return ResourceManager.GetString("STR_11051", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11052() As String
        Get
            Return ResourceManager.GetString("STR_11052", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11053() As String
        Get
            Return ResourceManager.GetString("STR_11053", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11054() As String
        Get
            Return ResourceManager.GetString("STR_11054", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11055() As String
        Get
            Return ResourceManager.GetString("STR_11055", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11056() As String
        Get
            Return ResourceManager.GetString("STR_11056", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11057() As String
        Get
            Return ResourceManager.GetString("STR_11057", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11058() As String
        Get
            Return ResourceManager.GetString("STR_11058", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11059() As String
        Get
            Return ResourceManager.GetString("STR_11059", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11060() As String
        Get
            Return ResourceManager.GetString("STR_11060", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11061() As String
        Get
            Return ResourceManager.GetString("STR_11061", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11062() As String
        Get
            Return ResourceManager.GetString("STR_11062", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_11063() As String
        Get
            Return ResourceManager.GetString("STR_11063", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_111() As String
        Get
            Return ResourceManager.GetString("STR_111", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_112() As String
        Get
            Return ResourceManager.GetString("STR_112", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_113() As String
        Get
            Return ResourceManager.GetString("STR_113", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_114() As String
        Get
            Return ResourceManager.GetString("STR_114", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_115() As String
        Get
            Return ResourceManager.GetString("STR_115", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_116() As String
        Get
            Return ResourceManager.GetString("STR_116", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_117() As String
        Get
            Return ResourceManager.GetString("STR_117", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_118() As String
        Get
            Return ResourceManager.GetString("STR_118", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_119() As String
        Get
            Return ResourceManager.GetString("STR_119", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_120() As String
        Get
            Return ResourceManager.GetString("STR_120", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_148() As String
        Get
            Return ResourceManager.GetString("STR_148", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_149() As String
        Get
            Return ResourceManager.GetString("STR_149", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_150() As String
        Get
            Return ResourceManager.GetString("STR_150", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_151() As String
        Get
            Return ResourceManager.GetString("STR_151", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_152() As String
        Get
            Return ResourceManager.GetString("STR_152", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_153() As String
        Get
            Return ResourceManager.GetString("STR_153", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_154() As String
        Get
            Return ResourceManager.GetString("STR_154", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_155() As String
        Get
            Return ResourceManager.GetString("STR_155", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_156() As String
        Get
            Return ResourceManager.GetString("STR_156", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_157() As String
        Get
            Return ResourceManager.GetString("STR_157", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_158() As String
        Get
            Return ResourceManager.GetString("STR_158", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_159() As String
        Get
            Return ResourceManager.GetString("STR_159", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_160() As String
        Get
            Return ResourceManager.GetString("STR_160", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_161() As String
        Get
            Return ResourceManager.GetString("STR_161", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_162() As String
        Get
            Return ResourceManager.GetString("STR_162", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_163() As String
        Get
            Return ResourceManager.GetString("STR_163", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_164() As String
        Get
            Return ResourceManager.GetString("STR_164", resourceCulture)
        End Get
    End Property

    Friend Shared ReadOnly Property STR_165() As String
        Get
            Return ResourceManager.GetString("STR_165", resourceCulture)
        End Get
    End Property
End Class
