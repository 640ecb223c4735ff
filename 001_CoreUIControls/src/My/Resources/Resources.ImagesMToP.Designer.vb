Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    Partial Public Module Resources

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_dark_top_hover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_dark_top_hover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_gray_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_gray_background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_gray_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_gray_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_gray_bottom2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_gray_bottom2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_gray_hover_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_gray_hover_background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_gray_hover_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_gray_hover_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_gray_hover_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_gray_hover_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_gray_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_gray_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_gray_top2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_gray_top2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_green_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_green_background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_green_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_green_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_green_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_green_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_navyblue_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_navyblue_background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_navyblue_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_navyblue_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_navyblue_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_navyblue_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_olive_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_olive_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_olive_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_olive_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_orange_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_orange_background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_orange_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_orange_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_orange_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_orange_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_pink_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_pink_background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_pink_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_pink_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_pink_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_pink_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_red_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_red_background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_red_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_red_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_red_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_red_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_violet_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_violet_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_violet_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_violet_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_yellow_background() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_yellow_background", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_yellow_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_yellow_bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property M_zalozka_yellow_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("M_zalozka_yellow_top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property mail_message() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("mail_message", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property main_button_indicator_bg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("main_button_indicator_bg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property main_button_indicator_bg_gray() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("main_button_indicator_bg_gray", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property main_red_bg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("main_red_bg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property main_search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("main_search", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property main_search_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("main_search_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property main_search_middle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("main_search_middle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property main_search_right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("main_search_right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property maximize_16x16_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("maximize_16x16_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property menu_ixleza_dark_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("menu_ixleza_dark_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property menu_rozbalit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("menu_rozbalit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property menu_sbalit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("menu_sbalit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property minimize_16x16_a() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("minimize_16x16_a", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property minus_16_b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("minus_16_b", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_CZ_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_CZ_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_CZ_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_CZ_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_CZ_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_CZ_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_DE_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_DE_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_DE_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_DE_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_DE_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_DE_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_EN_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_EN_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_EN_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_EN_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_EN_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_EN_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_HU_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_HU_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_HU_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_HU_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_HU_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_HU_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_PL_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_PL_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_PL_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_PL_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_PL_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_PL_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_SK_1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_SK_1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_SK_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_SK_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property msg_SK_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("msg_SK_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property navigate_down_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("navigate_down_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property navigate_up_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("navigate_up_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property navy_bg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("navy_bg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property navyblue_corner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("navyblue_corner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property navyblue_corner2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("navyblue_corner2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property navyblue_selected_big() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("navyblue_selected_big", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property navyblue_selected_small() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("navyblue_selected_small", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ixleza_logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ixleza_logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property numb() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("numb", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property obsahuje_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obsahuje_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property obsahuje_activ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obsahuje_activ", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property obsahuje_noactiv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("obsahuje_noactiv", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property odkonce_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("odkonce_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property odkonce_activ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("odkonce_activ", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property odkonce_noactiv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("odkonce_noactiv", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property odzacatku_() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("odzacatku_", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property odzacatku_activ() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("odzacatku_activ", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property odzacatku_noactiv() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("odzacatku_noactiv", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property offline_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("offline_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property ol() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ol", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property olive_bg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("olive_bg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property olive_corner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("olive_corner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property olive_corner2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("olive_corner2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property olive_selected_big() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("olive_selected_big", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property olive_selected_small() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("olive_selected_small", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property online_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("online_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property orange_selected_big() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("orange_selected_big", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property orange_selected_small() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("orange_selected_small", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property outdent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("outdent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pgr_local() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pgr_local", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pgr_remote() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pgr_remote", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property phi_16_blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("phi_16_blue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pink_corner() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pink_corner", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pink_corner2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pink_corner2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pink_selected_big() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pink_selected_big", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property pink_selected_small() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pink_selected_small", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property plus_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plus_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property plus_16_b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plus_16_b", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property plus_16_b1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plus_16_b1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PN_button_2_hover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PN_button_2_hover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PN_button_2_hover_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PN_button_2_hover_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PN_button_2_normal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PN_button_2_normal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PN_button_2_normal_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PN_button_2_normal_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PN_button_2_pressed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PN_button_2_pressed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  Vyhledá lokalizovaný prostředek typu System.Drawing.Bitmap.
        '''</summary>
        Public ReadOnly Property PN_button_2_pressed_SG() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PN_button_2_pressed_SG", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
