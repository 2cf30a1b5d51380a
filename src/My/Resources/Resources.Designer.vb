Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property _1A_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1A_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1A_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1A_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1B_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1B_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1B_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1B_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1C_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1C_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1C_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1C_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1D_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1D_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1D_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1D_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1E_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1E_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1E_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1E_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1F_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1F_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1F_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1F_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1G_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1G_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1G_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1G_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1H_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1H_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1H_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1H_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1I_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1I_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1I_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1I_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1J_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1J_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1J_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1J_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1K_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1K_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1K_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1K_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1L_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1L_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1L_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1L_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1M_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1M_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1M_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1M_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1N_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1N_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1N_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1N_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1O_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1O_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1O_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1O_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1P_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1P_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _1P_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_1P_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6A_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6A_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6A_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6A_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6B_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6B_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6B_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6B_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6C_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6C_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6C_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6C_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6D_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6D_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6D_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6D_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6E_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6E_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6E_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6E_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6F_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6F_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6F_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6F_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6G_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6G_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property _6G_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("_6G_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property A_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("A_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ALARM_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ALARM_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ALARM_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ALARM_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property APO_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("APO_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property APO_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("APO_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAT1_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BAT1_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAT1_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BAT1_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAT2_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BAT2_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAT2_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BAT2_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAT3_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BAT3_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAT3_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BAT3_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAT4_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BAT4_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BAT4_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BAT4_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BEG_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BEG_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property BEG_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("BEG_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property C_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property C_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("C_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dB_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dB_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property dB_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dB_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DOWN_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DOWN_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DOWN_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DOWN_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Down_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Down_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Down_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Down_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DP10_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DP10_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DP10_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DP10_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DP6_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DP6_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DP6_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DP6_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DP7_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DP7_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DP7_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DP7_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DUR_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DUR_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property DUR_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DUR_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property END_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("END_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property END_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("END_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ENTER_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ENTER_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ENTER_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ENTER_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FAST_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FAST_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property FAST_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FAST_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GO_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GO_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property GO_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GO_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property H_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("H_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property H_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("H_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMPULSE_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMPULSE_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property IMPULSE_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("IMPULSE_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property L_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("L_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property L_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("L_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LEFT_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LEFT_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LEFT_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LEFT_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Left_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Left_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Left_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Left_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property M_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property M_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MEM_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MEM_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property MEM_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("MEM_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Meter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Meter", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OVER_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OVER_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OVER_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("OVER_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pause_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pause_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Pause_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pause_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PEAK_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PEAK_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property PEAK_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PEAK_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Percentage_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Percentage_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Percentage_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Percentage_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property POWER_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POWER_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property POWER_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POWER_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property REC_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("REC_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property REC_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("REC_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property REC_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("REC_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property REC_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("REC_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RIGHT_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RIGHT_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property RIGHT_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RIGHT_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Right_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Right_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Right_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Right_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SET_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SET_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SET_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SET_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SET_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SET_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SET_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SET_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SLM_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLM_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SLM_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLM_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SLOW_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLOW_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property SLOW_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SLOW_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property STOP_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("STOP_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property STOP_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("STOP_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stop_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stop_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Stop_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Stop_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UND_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UND_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UND_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UND_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UP_KeyDown() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UP_KeyDown", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property UP_KeyUp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UP_KeyUp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Up_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Up_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Up_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Up_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property USB_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("USB_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property USB_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("USB_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Z_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_Off", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Z_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Z_On", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
