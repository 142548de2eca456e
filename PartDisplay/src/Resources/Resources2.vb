Namespace Resources
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources2

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The manager is created on first access and then reused. The base name must
                    ' match the embedded resource name in this assembly, or every GetObject call
                    ' below throws MissingManifestResourceException.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Part_Display.AjYfGEiEmfpF4bOCsD", GetType(Resources2).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                ' Nothing means lookups fall back to the current thread's CurrentUICulture.
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property AIM_logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AIM_logo", resourceCulture)
                ' A missing resource name gives Nothing, and a resource of another type throws
                ' InvalidCastException.
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property RenleTro() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("RenleTro", resourceCulture)
                ' The same Nothing-on-missing and cast rule applies to this Icon lookup.
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RenleTroLogo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RenleTroLogo", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
        '''<summary>
        '''  Looks up a localized string similar to Add RG900 Event Handlers.
        '''</summary>
        Friend ReadOnly Property AddRG900Eventhandlers() As String
            Get
                Return ResourceManager.GetString("AddRG900Eventhandlers", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Exception in: {0} -- {1} : {2}.
        '''</summary>
        Friend ReadOnly Property ERRORMSG1_00___Exception_in___0______1_____2_() As String
            Get
                Return ResourceManager.GetString("ERRORMSG1_00___Exception_in___0______1_____2_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to INFO.
        '''</summary>
        Friend ReadOnly Property INFO() As String
            Get
                Return ResourceManager.GetString("INFO", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to VERBOSE.
        '''</summary>
        Friend ReadOnly Property VERBOSE() As String
            Get
                Return ResourceManager.GetString("VERBOSE", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Log Level: {0}.
        '''</summary>
        Friend ReadOnly Property Log_Level___0_() As String
            Get
                Return ResourceManager.GetString("Log_Level___0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to M5eControl ConnectionStatusChanged.
        '''</summary>
        Friend ReadOnly Property M5eControl_ConnectionStatusChanged() As String
            Get
                Return ResourceManager.GetString("M5eControl_ConnectionStatusChanged", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Part Display Version: {0}.
        '''</summary>
        Friend ReadOnly Property MainForm_005__Part_Display_Version___0_() As String
            Get
                Return ResourceManager.GetString("MainForm_005__Part_Display_Version___0_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to 0.0.0.0.
        '''</summary>
        Friend ReadOnly Property MainForm_006__0_0_0_0() As String
            Get
                Return ResourceManager.GetString("MainForm_006__0_0_0_0", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to LoadForm.
        '''</summary>
        Friend ReadOnly Property MainForm_007_LoadForm() As String
            Get
                Return ResourceManager.GetString("MainForm_007_LoadForm", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Form Shown.
        '''</summary>
        Friend ReadOnly Property MainForm_008_Form_Shown() As String
            Get
                Return ResourceManager.GetString("MainForm_008_Form_Shown", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Form Closing....
        '''</summary>
        Friend ReadOnly Property MainForm_009_Form_Closing____() As String
            Get
                Return ResourceManager.GetString("MainForm_009_Form_Closing____", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to FindRG900onJENA.
        '''</summary>
        Friend ReadOnly Property MainForm_010_FindRG900onJENA() As String
            Get
                Return ResourceManager.GetString("MainForm_010_FindRG900onJENA", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Searching for RG900.
        '''</summary>
        Friend ReadOnly Property MainForm_011_Searching_for_RG900() As String
            Get
                Return ResourceManager.GetString("MainForm_011_Searching_for_RG900", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Starting RG900.
        '''</summary>
        Friend ReadOnly Property MainForm_012_Starting_RG900() As String
            Get
                Return ResourceManager.GetString("MainForm_012_Starting_RG900", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Searching For Parts.
        '''</summary>
        Friend ReadOnly Property MainForm_014__Searching_For_Parts() As String
            Get
                Return ResourceManager.GetString("MainForm_014__Searching_For_Parts", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No Reader.
        '''</summary>
        Friend ReadOnly Property MainForm_015_No_Reader() As String
            Get
                Return ResourceManager.GetString("MainForm_015_No_Reader", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (Read Sleeping).
        '''</summary>
        Friend ReadOnly Property MainForm_016__Read_Sleeping_() As String
            Get
                Return ResourceManager.GetString("MainForm_016__Read_Sleeping_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (Searching For Parts).
        '''</summary>
        Friend ReadOnly Property MainForm_017__Searching_For_Parts_() As String
            Get
                Return ResourceManager.GetString("MainForm_017__Searching_For_Parts_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (Writing Multiple Parts).
        '''</summary>
        Friend ReadOnly Property MainForm_018__Writing_Multiple_Parts_() As String
            Get
                Return ResourceManager.GetString("MainForm_018__Writing_Multiple_Parts_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to (Too Many Parts).
        '''</summary>
        Friend ReadOnly Property MainForm_019__Too_Many_Parts_() As String
            Get
                Return ResourceManager.GetString("MainForm_019__Too_Many_Parts_", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reader Status Change.
        '''</summary>
        Friend ReadOnly Property MainForm_020_Reader_Status_Change() As String
            Get
                Return ResourceManager.GetString("MainForm_020_Reader_Status_Change", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Start Reading.
        '''</summary>
        Friend ReadOnly Property MainForm_021_Start_Reading() As String
            Get
                Return ResourceManager.GetString("MainForm_021_Start_Reading", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tag Read.
        '''</summary>
        Friend ReadOnly Property MainForm_022_Tag_Read() As String
            Get
                Return ResourceManager.GetString("MainForm_022_Tag_Read", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Tags Read.
        '''</summary>
        Friend ReadOnly Property MainForm_023_Tags_Read() As String
            Get
                Return ResourceManager.GetString("MainForm_023_Tags_Read", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Return to Standby.
        '''</summary>
        Friend ReadOnly Property MainForm_024_Return_to_Standby() As String
            Get
                Return ResourceManager.GetString("MainForm_024_Return_to_Standby", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Flash Searching Label.
        '''</summary>
        Friend ReadOnly Property MainForm_025_Flash_Searching_Label() As String
            Get
                Return ResourceManager.GetString("MainForm_025_Flash_Searching_Label", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Update Part Display.
        '''</summary>
        Friend ReadOnly Property MainForm_026_Update_Part_Display() As String
            Get
                Return ResourceManager.GetString("MainForm_026_Update_Part_Display", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to No Reader.
        '''</summary>
        Friend ReadOnly Property No_Reader() As String
            Get
                Return ResourceManager.GetString("No_Reader", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Reader Connected.
        '''</summary>
        Friend ReadOnly Property Reader_Connected() As String
            Get
                Return ResourceManager.GetString("Reader_Connected", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized string similar to Remove RG900 Event Handlers.
        '''</summary>
        Friend ReadOnly Property RemoveRG900EventHandlers() As String
            Get
                Return ResourceManager.GetString("RemoveRG900EventHandlers", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
