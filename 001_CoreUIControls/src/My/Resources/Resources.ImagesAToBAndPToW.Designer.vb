Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  The images at the start (add__1_ to btn_press_r) and the end (price_16 to window_config_16x16_C) of the names.
    '''</summary>
    Partial Public Module Resources

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property add__1_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("add__1_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property arrow_blue_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_blue_down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property arrow_state_blue_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_state_blue_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property arrow_state_blue_right1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_state_blue_right1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property arrow_state_blue_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_state_blue_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property base_bg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("base_bg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bg_green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg_green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property bg_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bg_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_disa_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_disa_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_disa_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_disa_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_disa_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_disa_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_focus_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_focus_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_focus_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_focus_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_focus_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_focus_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_hov_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_hov_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_hov_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_hov_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_hov_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_hov_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_normal_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_normal_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_normal_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_normal_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_normal_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_normal_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_press_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_press_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_press_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_press_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn2_press_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn2_press_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_disa_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_disa_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_disa_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_disa_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_disa_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_disa_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_focus_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_focus_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_focus_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_focus_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_focus_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_focus_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_hov_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_hov_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_hov_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_hov_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_hov_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_hov_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_normal_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_normal_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_normal_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_normal_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn3_normal_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn3_normal_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_disa_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_disa_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_disa_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_disa_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_disa_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_disa_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_focus_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_focus_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_focus_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_focus_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_focus_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_focus_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_hov_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_hov_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_hov_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_hov_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_hov_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_hov_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_normal_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_normal_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_normal_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_normal_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_normal_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_normal_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_off_hov() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_off_hov", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_on_hov() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_on_hov", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_press_l() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_press_l", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_press_m() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_press_m", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property btn_press_r() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btn_press_r", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property price_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("price_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property process_green_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("process_green_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property restore_16x16_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("restore_16x16_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property S_cross() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("S_cross", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property S_cross_hov() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("S_cross_hov", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property S_cross_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("S_cross_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property S_menu_bg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("S_menu_bg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property S_menu_search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("S_menu_search", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property S_menu_search_middle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("S_menu_search_middle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property S_menu_search_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("S_menu_search_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property security_lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("security_lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_CZ_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_CZ_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_CZ_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_CZ_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_CZ_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_CZ_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_DE_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_DE_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_DE_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_DE_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_DE_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_DE_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_EN_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_EN_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_EN_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_EN_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_EN_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_EN_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_HU_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_HU_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_HU_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_HU_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_HU_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_HU_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_PL_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_PL_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_PL_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_PL_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_PL_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_PL_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_SK_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_SK_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_SK_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_SK_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sell_SK_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sell_SK_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_button_History() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_button_History", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_button_hover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_button_hover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_button_mid_hover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_button_mid_hover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_button_mid_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_button_mid_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_button_mid_pressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_button_mid_pressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_button_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_button_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_button_pressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_button_pressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_button_Settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_button_Settings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_left_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_left_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SF_middle_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SF_middle_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sigma_16_blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sigma_16_blue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property size_grip() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("size_grip", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property sroller_bottom_arrow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sroller_bottom_arrow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property status_bg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("status_bg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property strip_selected_gray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("strip_selected_gray", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_left_border_hover_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_left_border_hover_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_left_border_normal_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_left_border_normal_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_left_border_pressed_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_left_border_pressed_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_mid_hover_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_mid_hover_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_mid_normal_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_mid_normal_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_mid_pressed_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_mid_pressed_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_right_border_hover_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_right_border_hover_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_right_border_normal_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_right_border_normal_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property SW_right_border_pressed_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SW_right_border_pressed_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_CZ_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_CZ_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_CZ_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_CZ_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_CZ_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_CZ_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_DE_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_DE_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_DE_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_DE_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_DE_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_DE_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_EN_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_EN_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_EN_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_EN_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_EN_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_EN_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_HU_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_HU_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_HU_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_HU_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_HU_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_HU_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_PL_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_PL_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_PL_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_PL_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_PL_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_PL_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_SK_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_SK_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_SK_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_SK_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property task_SK_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("task_SK_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tile_btn_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tile_btn_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tile_btn_left_hov() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tile_btn_left_hov", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tile_btn_mid() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tile_btn_mid", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tile_btn_mid_hov() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tile_btn_mid_hov", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tile_btn_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tile_btn_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property tile_btn_right_hov() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tile_btn_right_hov", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property top_iko_cancel2_tran() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("top_iko_cancel2_tran", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property top_iko_mini2_tran() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("top_iko_mini2_tran", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property top_iko_set1_tran() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("top_iko_set1_tran", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property top_iko_win2_tran() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("top_iko_win2_tran", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property top_iko_win_back2_tran() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("top_iko_win_back2_tran", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property translate_button() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("translate_button", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property undo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("undo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property warn_spec_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("warn_spec_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property Warning_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Warning_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property window_config_16x16_C() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("window_config_16x16_C", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
