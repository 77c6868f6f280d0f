Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  用於查詢當地語系化字串等的強型別資源類別
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  傳回這個類別使用的快取的 ResourceManager 執行個體。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("FenvoDex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  覆寫目前執行緒的 CurrentUICulture 屬性，對象是所有
        '''  使用這個強型別資源類別的資源查閱。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Icon 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property _4rego_cjqbd_001() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_4rego_cjqbd_001", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_down_circle_fill_24px() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_down_circle_fill_24px", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_down_circle_fill_OP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_down_circle_fill_OP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_down_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_down_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_right_circle_fill_24px() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_right_circle_fill_24px", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_right_circle_fill_OP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_right_circle_fill_OP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_right_line_36_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_right_line_36_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_up_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_up_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.IO.UnmanagedMemoryStream 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property bb() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("bb", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property chart_arrow_descent_24px() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chart_arrow_descent_24px", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property chart_arrow_rise_24px() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("chart_arrow_rise_24px", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property check_double_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check_double_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property check_line_black_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check_line_black_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property check_line_green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("check_line_green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_blank_circle_line_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_blank_circle_line_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_blank_circle_line_gb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_blank_circle_line_gb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_blank_circle_line_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_blank_circle_line_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_blank_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_blank_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_fill_24PX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_fill_24PX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_fill_b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_fill_b", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_fill_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_fill_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_fill_gb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_fill_gb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_fill_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_fill_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_fill2_24px() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_fill2_24px", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_fill3_24px() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_fill3_24px", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_line_24_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_line_24_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_line_24_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_line_24_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_circle_line_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_circle_line_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_fill() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_fill", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property checkbox_indeterminate_fill() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checkbox_indeterminate_fill", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property close_circle_fill_24PX() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close_circle_fill_24PX", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property close_fill_black_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close_fill_black_24", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.IO.UnmanagedMemoryStream 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property deal() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("deal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property delete_bin_2_fill() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete_bin_2_fill", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property delete_bin_fill_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete_bin_fill_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property delete_bin_line_24_Black() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete_bin_line_24_Black", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property delete_bin_line_24_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete_bin_line_24_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property DnProfit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DnProfit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property download_line_36_write() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("download_line_36_write", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property error_warning_fill2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("error_warning_fill2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property error_warning_fill48_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("error_warning_fill48_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property error_warning_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("error_warning_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property error_warning_line_24_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("error_warning_line_24_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property error_warning_line_24_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("error_warning_line_24_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property error_warning_line_p() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("error_warning_line_p", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property error_warning_line_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("error_warning_line_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property eye_line_24_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eye_line_24_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property eye_line_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eye_line_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property eye_off_line_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("eye_off_line_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_edit_fill() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_edit_fill", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_list_2_fill() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_list_2_fill", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_list_2_fill1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_list_2_fill1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_list_2_line_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_list_2_line_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_text_line_gg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_text_line_gg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property git_commit_fill_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("git_commit_fill_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Google_Plus_48_g2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Plus_48_g2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Google_Plus_48_y2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Plus_48_y2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property gps_line24_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gps_line24_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property gps_line24_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gps_line24_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property hand_coin_line_25_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hand_coin_line_25_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property hand_coin_line_25_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("hand_coin_line_25_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property information_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("information_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property information_line_p() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("information_line_p", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Limitorderexpires() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Limitorderexpires", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property line_fill_48_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("line_fill_48_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property line_fill_48_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("line_fill_48_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property macbook_line_24_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("macbook_line_24_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property macbook_line_24_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("macbook_line_24_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property mail_send_fill_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_send_fill_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property mail_send_fill_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_send_fill_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property messenger_fill_48_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("messenger_fill_48_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property messenger_fill_48_y2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("messenger_fill_48_y2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property NoProfit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NoProfit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property notification_2_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("notification_2_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Play_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Play_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property pnAccList() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pnAccList", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property pnNotify() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pnNotify", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property question_mark_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("question_mark_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property refresh_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("refresh_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property refresh_line_24_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("refresh_line_24_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property refresh_line3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("refresh_line3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Ripple_200px() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Ripple_200px", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property settings_3_line_24_w() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("settings_3_line_24_w", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property settings_4_fill_b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("settings_4_fill_b", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property settings_4_fill_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("settings_4_fill_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property stop_circle_fill_b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stop_circle_fill_b", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property sun_fill_good() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sun_fill_good", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property telegram_fill_48_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("telegram_fill_48_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property telegram_fill_48_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("telegram_fill_48_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property thunderstorms_fill_bad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("thunderstorms_fill_bad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toggle_fill() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toggle_fill", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toggle_fill_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toggle_fill_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toggle_fill1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toggle_fill1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toggle_line() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toggle_line", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toggle_line_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toggle_line_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toggle_Off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toggle_Off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toggle_On() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toggle_On", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property TradingOFF_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TradingOFF_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property TradingON_y() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TradingON_y", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property upload_cloud_2_line_g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("upload_cloud_2_line_g", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property upload_cloud_2_line2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("upload_cloud_2_line2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property upload_cloud_2_line3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("upload_cloud_2_line3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property UpProfit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("UpProfit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property user_add_line_36_white() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("user_add_line_36_white", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property wifi_fill_black() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wifi_fill_black", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property wifi_off_fill_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("wifi_off_fill_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 刪單() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("刪單", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 失敗() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("失敗", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 建置() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("建置", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 成交() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("成交", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 成功() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("成功", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 模32x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("模32x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 正32x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("正32x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 清32x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("清32x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 清倉() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("清倉", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 處理() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("處理", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 補32x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("補32x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 補單() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("補單", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 轉倉() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("轉倉", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 近月() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("近月", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 部分成交() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("部分成交", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 預掛() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("預掛", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
