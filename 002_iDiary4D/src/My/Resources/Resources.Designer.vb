Namespace My.Resources

    '''<summary>
    '''  用於查詢當地語系化字串等的強型別資源類別。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  會傳回這個類別使用的快取 ResourceManager 執行個體。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("iDiary4D.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  覆寫目前執行緒的 CurrentUICulture 屬性，對象是所有使用這
        '''  個強型別資源類別的資源查閱。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property about_LOGO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("about_LOGO", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property about_top2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("about_top2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ap20110329_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ap20110329_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ap20110329_2_e() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ap20110329_2_e", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property apfirst121114_e() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("apfirst121114_e", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property apfirst20110329() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("apfirst20110329", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property apfirst20110329_e() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("apfirst20110329_e", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property aploginphoto4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("aploginphoto4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Blue_flag() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Blue_flag", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property bluelight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bluelight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property btnEdit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnEdit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property btnEditNo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnEditNo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property btnRestore() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("btnRestore", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property bullet_dash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bullet_dash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property bullet_Green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bullet_Green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property bullet_Orange() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bullet_Orange", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property bullet_Red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bullet_Red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property classphoto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("classphoto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property close1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property close2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("close2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property closeLine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("closeLine", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property closephoto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("closephoto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property cover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property diy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property diy_close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("diy_close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property down1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("down1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property E01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("E01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property earth() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("earth", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property earthshow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("earthshow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property elevation() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("elevation", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property export() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("export", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property f_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("f_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property f_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("f_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property f_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("f_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property fbbutton() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fbbutton", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property fbbutton_en() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fbbutton_en", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_06() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_06", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property file_07() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("file_07", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property filedelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filedelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property filerecall() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filerecall", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property fileshow3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("fileshow3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property filetime() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("filetime", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property forward() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("forward", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property FullView() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FullView", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property go() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("go", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property GPS() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GPS", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property gpsFile() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gpsFile", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property gpsFile01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gpsFile01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property gpsFile011() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gpsFile011", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property gpsFile02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("gpsFile02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Green_flag() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Green_flag", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property greylight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("greylight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property height() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("height", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property History0() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("History0", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property History1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("History1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property History2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("History2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property i_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("i_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property i_02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("i_02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property i_03() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("i_03", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property i_04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("i_04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property i_041() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("i_041", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property i_05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("i_05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_GPSLink() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_GPSLink", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_NotMy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_NotMy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_NotMyN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_NotMyN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_Pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_Pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_Pause1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_Pause1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_Play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_Play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_Play1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_Play1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_redo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_redo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_roonin() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_roonin", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_roonin1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_roonin1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_roonin2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_roonin2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_roonout() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_roonout", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_Star() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_Star", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_StarModify() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_StarModify", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_StarN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_StarN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_Stop() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_Stop", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_Stop1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_Stop1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_Time() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_Time", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_TimeModify() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_TimeModify", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_TimeN() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_TimeN", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property I_undo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("I_undo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property i4d5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("i4d5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property i4dlife2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("i4dlife2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property icon_mapmm_export2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("icon_mapmm_export2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Icon 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property icon1111() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("icon1111", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ilife4d_back() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ilife4d_back", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ilife4d_back1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ilife4d_back1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ilife4d_back2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ilife4d_back2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ilife4d_back4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ilife4d_back4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ilike() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ilike", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property image090() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("image090", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property import() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("import", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property iptr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("iptr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property left1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("left1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property left2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("left2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Left90() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Left90", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property loadbackup2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("loadbackup2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property login() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("login", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property login1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("login1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property m_Pan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("m_Pan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property m_Posit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("m_Posit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property m_Posit1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("m_Posit1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property m_Posit2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("m_Posit2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property m_Posit3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("m_Posit3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property markerdelete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("markerdelete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property noshareusers() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("noshareusers", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property notripactive() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("notripactive", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property noviewphoto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("noviewphoto", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property openLine() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("openLine", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Black() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Black", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Blue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Blue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Center() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Center", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_End() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_End", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Green1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Green1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Orange() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Orange", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Start() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Start", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property POI_Yellow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("POI_Yellow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property previous() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("previous", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property pscy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pscy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property R1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property R2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property R3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property R4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property R5() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("R5", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property red_flag() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("red_flag", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property redlight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("redlight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property right1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("right1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property right2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("right2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Right90() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Right90", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property RightRotate90() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RightRotate90", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property S01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("S01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property savebackup2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("savebackup2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property searchfile2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("searchfile2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property shareusers() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("shareusers", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property slideNoMap11() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("slideNoMap11", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property slidshow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("slidshow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property slidshow1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("slidshow1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property speed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("speed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property start_here() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("start_here", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property String0001() As String
            Get
                Return ResourceManager.GetString("String0001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0002() As String
            Get
                Return ResourceManager.GetString("String0002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0003() As String
            Get
                Return ResourceManager.GetString("String0003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0004() As String
            Get
                Return ResourceManager.GetString("String0004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0005() As String
            Get
                Return ResourceManager.GetString("String0005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0006() As String
            Get
                Return ResourceManager.GetString("String0006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0007() As String
            Get
                Return ResourceManager.GetString("String0007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0008() As String
            Get
                Return ResourceManager.GetString("String0008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0009() As String
            Get
                Return ResourceManager.GetString("String0009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0010() As String
            Get
                Return ResourceManager.GetString("String0010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0011() As String
            Get
                Return ResourceManager.GetString("String0011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0012() As String
            Get
                Return ResourceManager.GetString("String0012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0013() As String
            Get
                Return ResourceManager.GetString("String0013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0014() As String
            Get
                Return ResourceManager.GetString("String0014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0015() As String
            Get
                Return ResourceManager.GetString("String0015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0016() As String
            Get
                Return ResourceManager.GetString("String0016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0017() As String
            Get
                Return ResourceManager.GetString("String0017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0018() As String
            Get
                Return ResourceManager.GetString("String0018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0027() As String
            Get
                Return ResourceManager.GetString("String0027", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0028() As String
            Get
                Return ResourceManager.GetString("String0028", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0029() As String
            Get
                Return ResourceManager.GetString("String0029", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0030() As String
            Get
                Return ResourceManager.GetString("String0030", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0031() As String
            Get
                Return ResourceManager.GetString("String0031", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0032() As String
            Get
                Return ResourceManager.GetString("String0032", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0033() As String
            Get
                Return ResourceManager.GetString("String0033", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0034() As String
            Get
                Return ResourceManager.GetString("String0034", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0035() As String
            Get
                Return ResourceManager.GetString("String0035", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0036() As String
            Get
                Return ResourceManager.GetString("String0036", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0037() As String
            Get
                Return ResourceManager.GetString("String0037", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0038() As String
            Get
                Return ResourceManager.GetString("String0038", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0039() As String
            Get
                Return ResourceManager.GetString("String0039", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0040() As String
            Get
                Return ResourceManager.GetString("String0040", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0041() As String
            Get
                Return ResourceManager.GetString("String0041", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0042() As String
            Get
                Return ResourceManager.GetString("String0042", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0043() As String
            Get
                Return ResourceManager.GetString("String0043", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0044() As String
            Get
                Return ResourceManager.GetString("String0044", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0045() As String
            Get
                Return ResourceManager.GetString("String0045", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0046() As String
            Get
                Return ResourceManager.GetString("String0046", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0047() As String
            Get
                Return ResourceManager.GetString("String0047", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0048() As String
            Get
                Return ResourceManager.GetString("String0048", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0049() As String
            Get
                Return ResourceManager.GetString("String0049", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0050() As String
            Get
                Return ResourceManager.GetString("String0050", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0051() As String
            Get
                Return ResourceManager.GetString("String0051", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0052() As String
            Get
                Return ResourceManager.GetString("String0052", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0053() As String
            Get
                Return ResourceManager.GetString("String0053", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0054() As String
            Get
                Return ResourceManager.GetString("String0054", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0055() As String
            Get
                Return ResourceManager.GetString("String0055", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0056() As String
            Get
                Return ResourceManager.GetString("String0056", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0057() As String
            Get
                Return ResourceManager.GetString("String0057", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0058() As String
            Get
                Return ResourceManager.GetString("String0058", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0059() As String
            Get
                Return ResourceManager.GetString("String0059", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0060() As String
            Get
                Return ResourceManager.GetString("String0060", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0061() As String
            Get
                Return ResourceManager.GetString("String0061", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0062() As String
            Get
                Return ResourceManager.GetString("String0062", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0063() As String
            Get
                Return ResourceManager.GetString("String0063", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0064() As String
            Get
                Return ResourceManager.GetString("String0064", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0065() As String
            Get
                Return ResourceManager.GetString("String0065", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0066() As String
            Get
                Return ResourceManager.GetString("String0066", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0067() As String
            Get
                Return ResourceManager.GetString("String0067", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0068() As String
            Get
                Return ResourceManager.GetString("String0068", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0069() As String
            Get
                Return ResourceManager.GetString("String0069", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0070() As String
            Get
                Return ResourceManager.GetString("String0070", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0071() As String
            Get
                Return ResourceManager.GetString("String0071", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0072() As String
            Get
                Return ResourceManager.GetString("String0072", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0073() As String
            Get
                Return ResourceManager.GetString("String0073", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0074() As String
            Get
                Return ResourceManager.GetString("String0074", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0075() As String
            Get
                Return ResourceManager.GetString("String0075", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0076() As String
            Get
                Return ResourceManager.GetString("String0076", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0077() As String
            Get
                Return ResourceManager.GetString("String0077", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0078() As String
            Get
                Return ResourceManager.GetString("String0078", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0079() As String
            Get
                Return ResourceManager.GetString("String0079", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0080() As String
            Get
                Return ResourceManager.GetString("String0080", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0081() As String
            Get
                Return ResourceManager.GetString("String0081", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0082() As String
            Get
                Return ResourceManager.GetString("String0082", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0083() As String
            Get
                Return ResourceManager.GetString("String0083", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0084() As String
            Get
                Return ResourceManager.GetString("String0084", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0085() As String
            Get
                Return ResourceManager.GetString("String0085", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0086() As String
            Get
                Return ResourceManager.GetString("String0086", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0087() As String
            Get
                Return ResourceManager.GetString("String0087", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0088() As String
            Get
                Return ResourceManager.GetString("String0088", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0089() As String
            Get
                Return ResourceManager.GetString("String0089", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0090() As String
            Get
                Return ResourceManager.GetString("String0090", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0091() As String
            Get
                Return ResourceManager.GetString("String0091", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0092() As String
            Get
                Return ResourceManager.GetString("String0092", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0093() As String
            Get
                Return ResourceManager.GetString("String0093", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0094() As String
            Get
                Return ResourceManager.GetString("String0094", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0095() As String
            Get
                Return ResourceManager.GetString("String0095", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0096() As String
            Get
                Return ResourceManager.GetString("String0096", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0097() As String
            Get
                Return ResourceManager.GetString("String0097", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0098() As String
            Get
                Return ResourceManager.GetString("String0098", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0099() As String
            Get
                Return ResourceManager.GetString("String0099", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0100() As String
            Get
                Return ResourceManager.GetString("String0100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0101() As String
            Get
                Return ResourceManager.GetString("String0101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0102() As String
            Get
                Return ResourceManager.GetString("String0102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0103() As String
            Get
                Return ResourceManager.GetString("String0103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0104() As String
            Get
                Return ResourceManager.GetString("String0104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0105() As String
            Get
                Return ResourceManager.GetString("String0105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0106() As String
            Get
                Return ResourceManager.GetString("String0106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0107() As String
            Get
                Return ResourceManager.GetString("String0107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0108() As String
            Get
                Return ResourceManager.GetString("String0108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0109() As String
            Get
                Return ResourceManager.GetString("String0109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0110() As String
            Get
                Return ResourceManager.GetString("String0110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0111() As String
            Get
                Return ResourceManager.GetString("String0111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0112() As String
            Get
                Return ResourceManager.GetString("String0112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0113() As String
            Get
                Return ResourceManager.GetString("String0113", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0114() As String
            Get
                Return ResourceManager.GetString("String0114", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0115() As String
            Get
                Return ResourceManager.GetString("String0115", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0116() As String
            Get
                Return ResourceManager.GetString("String0116", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0117() As String
            Get
                Return ResourceManager.GetString("String0117", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0118() As String
            Get
                Return ResourceManager.GetString("String0118", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0119() As String
            Get
                Return ResourceManager.GetString("String0119", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0120() As String
            Get
                Return ResourceManager.GetString("String0120", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0121() As String
            Get
                Return ResourceManager.GetString("String0121", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0122() As String
            Get
                Return ResourceManager.GetString("String0122", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0123() As String
            Get
                Return ResourceManager.GetString("String0123", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0124() As String
            Get
                Return ResourceManager.GetString("String0124", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0125() As String
            Get
                Return ResourceManager.GetString("String0125", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0126() As String
            Get
                Return ResourceManager.GetString("String0126", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0127() As String
            Get
                Return ResourceManager.GetString("String0127", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0128() As String
            Get
                Return ResourceManager.GetString("String0128", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0129() As String
            Get
                Return ResourceManager.GetString("String0129", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0130() As String
            Get
                Return ResourceManager.GetString("String0130", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0131() As String
            Get
                Return ResourceManager.GetString("String0131", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0132() As String
            Get
                Return ResourceManager.GetString("String0132", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0133() As String
            Get
                Return ResourceManager.GetString("String0133", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0134() As String
            Get
                Return ResourceManager.GetString("String0134", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0135() As String
            Get
                Return ResourceManager.GetString("String0135", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0136() As String
            Get
                Return ResourceManager.GetString("String0136", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0137() As String
            Get
                Return ResourceManager.GetString("String0137", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0138() As String
            Get
                Return ResourceManager.GetString("String0138", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0139() As String
            Get
                Return ResourceManager.GetString("String0139", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0140() As String
            Get
                Return ResourceManager.GetString("String0140", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0141() As String
            Get
                Return ResourceManager.GetString("String0141", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0142() As String
            Get
                Return ResourceManager.GetString("String0142", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0143() As String
            Get
                Return ResourceManager.GetString("String0143", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0144() As String
            Get
                Return ResourceManager.GetString("String0144", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0145() As String
            Get
                Return ResourceManager.GetString("String0145", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0146() As String
            Get
                Return ResourceManager.GetString("String0146", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0147() As String
            Get
                Return ResourceManager.GetString("String0147", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0148() As String
            Get
                Return ResourceManager.GetString("String0148", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0149() As String
            Get
                Return ResourceManager.GetString("String0149", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0150() As String
            Get
                Return ResourceManager.GetString("String0150", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0151() As String
            Get
                Return ResourceManager.GetString("String0151", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0152() As String
            Get
                Return ResourceManager.GetString("String0152", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0153() As String
            Get
                Return ResourceManager.GetString("String0153", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0154() As String
            Get
                Return ResourceManager.GetString("String0154", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0155() As String
            Get
                Return ResourceManager.GetString("String0155", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0156() As String
            Get
                Return ResourceManager.GetString("String0156", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0157() As String
            Get
                Return ResourceManager.GetString("String0157", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0158() As String
            Get
                Return ResourceManager.GetString("String0158", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0159() As String
            Get
                Return ResourceManager.GetString("String0159", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0160() As String
            Get
                Return ResourceManager.GetString("String0160", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0161() As String
            Get
                Return ResourceManager.GetString("String0161", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0162() As String
            Get
                Return ResourceManager.GetString("String0162", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0163() As String
            Get
                Return ResourceManager.GetString("String0163", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0164() As String
            Get
                Return ResourceManager.GetString("String0164", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0165() As String
            Get
                Return ResourceManager.GetString("String0165", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0166() As String
            Get
                Return ResourceManager.GetString("String0166", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0167() As String
            Get
                Return ResourceManager.GetString("String0167", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0168() As String
            Get
                Return ResourceManager.GetString("String0168", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0169() As String
            Get
                Return ResourceManager.GetString("String0169", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0170() As String
            Get
                Return ResourceManager.GetString("String0170", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0171() As String
            Get
                Return ResourceManager.GetString("String0171", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0172() As String
            Get
                Return ResourceManager.GetString("String0172", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0173() As String
            Get
                Return ResourceManager.GetString("String0173", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0174() As String
            Get
                Return ResourceManager.GetString("String0174", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0175() As String
            Get
                Return ResourceManager.GetString("String0175", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0176() As String
            Get
                Return ResourceManager.GetString("String0176", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0177() As String
            Get
                Return ResourceManager.GetString("String0177", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0178() As String
            Get
                Return ResourceManager.GetString("String0178", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0179() As String
            Get
                Return ResourceManager.GetString("String0179", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0180() As String
            Get
                Return ResourceManager.GetString("String0180", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0181() As String
            Get
                Return ResourceManager.GetString("String0181", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0182() As String
            Get
                Return ResourceManager.GetString("String0182", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0183() As String
            Get
                Return ResourceManager.GetString("String0183", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0184() As String
            Get
                Return ResourceManager.GetString("String0184", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0185() As String
            Get
                Return ResourceManager.GetString("String0185", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0186() As String
            Get
                Return ResourceManager.GetString("String0186", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0187() As String
            Get
                Return ResourceManager.GetString("String0187", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0188() As String
            Get
                Return ResourceManager.GetString("String0188", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0189() As String
            Get
                Return ResourceManager.GetString("String0189", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0190() As String
            Get
                Return ResourceManager.GetString("String0190", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0191() As String
            Get
                Return ResourceManager.GetString("String0191", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0192() As String
            Get
                Return ResourceManager.GetString("String0192", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0193() As String
            Get
                Return ResourceManager.GetString("String0193", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0194() As String
            Get
                Return ResourceManager.GetString("String0194", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0195() As String
            Get
                Return ResourceManager.GetString("String0195", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0196() As String
            Get
                Return ResourceManager.GetString("String0196", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0197() As String
            Get
                Return ResourceManager.GetString("String0197", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0198() As String
            Get
                Return ResourceManager.GetString("String0198", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0199() As String
            Get
                Return ResourceManager.GetString("String0199", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0200() As String
            Get
                Return ResourceManager.GetString("String0200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0201() As String
            Get
                Return ResourceManager.GetString("String0201", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0202() As String
            Get
                Return ResourceManager.GetString("String0202", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0203() As String
            Get
                Return ResourceManager.GetString("String0203", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0204() As String
            Get
                Return ResourceManager.GetString("String0204", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0205() As String
            Get
                Return ResourceManager.GetString("String0205", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0206() As String
            Get
                Return ResourceManager.GetString("String0206", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0207() As String
            Get
                Return ResourceManager.GetString("String0207", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0208() As String
            Get
                Return ResourceManager.GetString("String0208", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0209() As String
            Get
                Return ResourceManager.GetString("String0209", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0210() As String
            Get
                Return ResourceManager.GetString("String0210", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0211() As String
            Get
                Return ResourceManager.GetString("String0211", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0212() As String
            Get
                Return ResourceManager.GetString("String0212", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0213() As String
            Get
                Return ResourceManager.GetString("String0213", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0214() As String
            Get
                Return ResourceManager.GetString("String0214", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0215() As String
            Get
                Return ResourceManager.GetString("String0215", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0216() As String
            Get
                Return ResourceManager.GetString("String0216", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0217() As String
            Get
                Return ResourceManager.GetString("String0217", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0218() As String
            Get
                Return ResourceManager.GetString("String0218", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0219() As String
            Get
                Return ResourceManager.GetString("String0219", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0220() As String
            Get
                Return ResourceManager.GetString("String0220", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0221() As String
            Get
                Return ResourceManager.GetString("String0221", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0222() As String
            Get
                Return ResourceManager.GetString("String0222", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0223() As String
            Get
                Return ResourceManager.GetString("String0223", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0224() As String
            Get
                Return ResourceManager.GetString("String0224", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0225() As String
            Get
                Return ResourceManager.GetString("String0225", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0226() As String
            Get
                Return ResourceManager.GetString("String0226", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0227() As String
            Get
                Return ResourceManager.GetString("String0227", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0228() As String
            Get
                Return ResourceManager.GetString("String0228", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0229() As String
            Get
                Return ResourceManager.GetString("String0229", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0230() As String
            Get
                Return ResourceManager.GetString("String0230", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0231() As String
            Get
                Return ResourceManager.GetString("String0231", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0232() As String
            Get
                Return ResourceManager.GetString("String0232", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0233() As String
            Get
                Return ResourceManager.GetString("String0233", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0234() As String
            Get
                Return ResourceManager.GetString("String0234", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0235() As String
            Get
                Return ResourceManager.GetString("String0235", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0236() As String
            Get
                Return ResourceManager.GetString("String0236", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0237() As String
            Get
                Return ResourceManager.GetString("String0237", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0238() As String
            Get
                Return ResourceManager.GetString("String0238", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0239() As String
            Get
                Return ResourceManager.GetString("String0239", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0240() As String
            Get
                Return ResourceManager.GetString("String0240", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0241() As String
            Get
                Return ResourceManager.GetString("String0241", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0242() As String
            Get
                Return ResourceManager.GetString("String0242", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0243() As String
            Get
                Return ResourceManager.GetString("String0243", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0244() As String
            Get
                Return ResourceManager.GetString("String0244", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0245() As String
            Get
                Return ResourceManager.GetString("String0245", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0246() As String
            Get
                Return ResourceManager.GetString("String0246", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0247() As String
            Get
                Return ResourceManager.GetString("String0247", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0248() As String
            Get
                Return ResourceManager.GetString("String0248", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0249() As String
            Get
                Return ResourceManager.GetString("String0249", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0250() As String
            Get
                Return ResourceManager.GetString("String0250", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0251() As String
            Get
                Return ResourceManager.GetString("String0251", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0252() As String
            Get
                Return ResourceManager.GetString("String0252", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0253() As String
            Get
                Return ResourceManager.GetString("String0253", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0254() As String
            Get
                Return ResourceManager.GetString("String0254", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0255() As String
            Get
                Return ResourceManager.GetString("String0255", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0256() As String
            Get
                Return ResourceManager.GetString("String0256", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0257() As String
            Get
                Return ResourceManager.GetString("String0257", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0258() As String
            Get
                Return ResourceManager.GetString("String0258", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0259() As String
            Get
                Return ResourceManager.GetString("String0259", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0260() As String
            Get
                Return ResourceManager.GetString("String0260", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0261() As String
            Get
                Return ResourceManager.GetString("String0261", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0262() As String
            Get
                Return ResourceManager.GetString("String0262", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0263() As String
            Get
                Return ResourceManager.GetString("String0263", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0264() As String
            Get
                Return ResourceManager.GetString("String0264", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0265() As String
            Get
                Return ResourceManager.GetString("String0265", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0266() As String
            Get
                Return ResourceManager.GetString("String0266", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0267() As String
            Get
                Return ResourceManager.GetString("String0267", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0268() As String
            Get
                Return ResourceManager.GetString("String0268", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0269() As String
            Get
                Return ResourceManager.GetString("String0269", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0270() As String
            Get
                Return ResourceManager.GetString("String0270", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0271() As String
            Get
                Return ResourceManager.GetString("String0271", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0272() As String
            Get
                Return ResourceManager.GetString("String0272", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0273() As String
            Get
                Return ResourceManager.GetString("String0273", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0274() As String
            Get
                Return ResourceManager.GetString("String0274", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0275() As String
            Get
                Return ResourceManager.GetString("String0275", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0276() As String
            Get
                Return ResourceManager.GetString("String0276", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0277() As String
            Get
                Return ResourceManager.GetString("String0277", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0278() As String
            Get
                Return ResourceManager.GetString("String0278", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0279() As String
            Get
                Return ResourceManager.GetString("String0279", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0280() As String
            Get
                Return ResourceManager.GetString("String0280", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0281() As String
            Get
                Return ResourceManager.GetString("String0281", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0282() As String
            Get
                Return ResourceManager.GetString("String0282", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0283() As String
            Get
                Return ResourceManager.GetString("String0283", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0284() As String
            Get
                Return ResourceManager.GetString("String0284", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0285() As String
            Get
                Return ResourceManager.GetString("String0285", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0286() As String
            Get
                Return ResourceManager.GetString("String0286", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0287() As String
            Get
                Return ResourceManager.GetString("String0287", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0288() As String
            Get
                Return ResourceManager.GetString("String0288", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0289() As String
            Get
                Return ResourceManager.GetString("String0289", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0290() As String
            Get
                Return ResourceManager.GetString("String0290", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0291() As String
            Get
                Return ResourceManager.GetString("String0291", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0292() As String
            Get
                Return ResourceManager.GetString("String0292", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0293() As String
            Get
                Return ResourceManager.GetString("String0293", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0294() As String
            Get
                Return ResourceManager.GetString("String0294", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0295() As String
            Get
                Return ResourceManager.GetString("String0295", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0296() As String
            Get
                Return ResourceManager.GetString("String0296", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0297() As String
            Get
                Return ResourceManager.GetString("String0297", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0298() As String
            Get
                Return ResourceManager.GetString("String0298", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0299() As String
            Get
                Return ResourceManager.GetString("String0299", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0300() As String
            Get
                Return ResourceManager.GetString("String0300", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0301() As String
            Get
                Return ResourceManager.GetString("String0301", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0302() As String
            Get
                Return ResourceManager.GetString("String0302", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0303() As String
            Get
                Return ResourceManager.GetString("String0303", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0304() As String
            Get
                Return ResourceManager.GetString("String0304", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0305() As String
            Get
                Return ResourceManager.GetString("String0305", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0306() As String
            Get
                Return ResourceManager.GetString("String0306", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0307() As String
            Get
                Return ResourceManager.GetString("String0307", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0308() As String
            Get
                Return ResourceManager.GetString("String0308", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0309() As String
            Get
                Return ResourceManager.GetString("String0309", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0310() As String
            Get
                Return ResourceManager.GetString("String0310", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0311() As String
            Get
                Return ResourceManager.GetString("String0311", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0312() As String
            Get
                Return ResourceManager.GetString("String0312", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0313() As String
            Get
                Return ResourceManager.GetString("String0313", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0314() As String
            Get
                Return ResourceManager.GetString("String0314", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0315() As String
            Get
                Return ResourceManager.GetString("String0315", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0316() As String
            Get
                Return ResourceManager.GetString("String0316", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0317() As String
            Get
                Return ResourceManager.GetString("String0317", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0318() As String
            Get
                Return ResourceManager.GetString("String0318", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0319() As String
            Get
                Return ResourceManager.GetString("String0319", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0320() As String
            Get
                Return ResourceManager.GetString("String0320", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0321() As String
            Get
                Return ResourceManager.GetString("String0321", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0322() As String
            Get
                Return ResourceManager.GetString("String0322", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0323() As String
            Get
                Return ResourceManager.GetString("String0323", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0324() As String
            Get
                Return ResourceManager.GetString("String0324", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0325() As String
            Get
                Return ResourceManager.GetString("String0325", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0326() As String
            Get
                Return ResourceManager.GetString("String0326", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0327() As String
            Get
                Return ResourceManager.GetString("String0327", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0328() As String
            Get
                Return ResourceManager.GetString("String0328", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0329() As String
            Get
                Return ResourceManager.GetString("String0329", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0330() As String
            Get
                Return ResourceManager.GetString("String0330", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0331() As String
            Get
                Return ResourceManager.GetString("String0331", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0332() As String
            Get
                Return ResourceManager.GetString("String0332", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0333() As String
            Get
                Return ResourceManager.GetString("String0333", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0334() As String
            Get
                Return ResourceManager.GetString("String0334", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0335() As String
            Get
                Return ResourceManager.GetString("String0335", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0336() As String
            Get
                Return ResourceManager.GetString("String0336", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0337() As String
            Get
                Return ResourceManager.GetString("String0337", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0338() As String
            Get
                Return ResourceManager.GetString("String0338", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0339() As String
            Get
                Return ResourceManager.GetString("String0339", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0340() As String
            Get
                Return ResourceManager.GetString("String0340", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0341() As String
            Get
                Return ResourceManager.GetString("String0341", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0342() As String
            Get
                Return ResourceManager.GetString("String0342", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0343() As String
            Get
                Return ResourceManager.GetString("String0343", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0344() As String
            Get
                Return ResourceManager.GetString("String0344", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0345() As String
            Get
                Return ResourceManager.GetString("String0345", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0346() As String
            Get
                Return ResourceManager.GetString("String0346", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0347() As String
            Get
                Return ResourceManager.GetString("String0347", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0348() As String
            Get
                Return ResourceManager.GetString("String0348", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0349() As String
            Get
                Return ResourceManager.GetString("String0349", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0350() As String
            Get
                Return ResourceManager.GetString("String0350", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0351() As String
            Get
                Return ResourceManager.GetString("String0351", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0352() As String
            Get
                Return ResourceManager.GetString("String0352", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0353() As String
            Get
                Return ResourceManager.GetString("String0353", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0354() As String
            Get
                Return ResourceManager.GetString("String0354", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0355() As String
            Get
                Return ResourceManager.GetString("String0355", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0356() As String
            Get
                Return ResourceManager.GetString("String0356", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0357() As String
            Get
                Return ResourceManager.GetString("String0357", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0358() As String
            Get
                Return ResourceManager.GetString("String0358", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0359() As String
            Get
                Return ResourceManager.GetString("String0359", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0360() As String
            Get
                Return ResourceManager.GetString("String0360", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0361() As String
            Get
                Return ResourceManager.GetString("String0361", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0362() As String
            Get
                Return ResourceManager.GetString("String0362", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0363() As String
            Get
                Return ResourceManager.GetString("String0363", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0364() As String
            Get
                Return ResourceManager.GetString("String0364", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0365() As String
            Get
                Return ResourceManager.GetString("String0365", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0366() As String
            Get
                Return ResourceManager.GetString("String0366", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0367() As String
            Get
                Return ResourceManager.GetString("String0367", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0368() As String
            Get
                Return ResourceManager.GetString("String0368", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0369() As String
            Get
                Return ResourceManager.GetString("String0369", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0370() As String
            Get
                Return ResourceManager.GetString("String0370", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0371() As String
            Get
                Return ResourceManager.GetString("String0371", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0372() As String
            Get
                Return ResourceManager.GetString("String0372", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0373() As String
            Get
                Return ResourceManager.GetString("String0373", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0374() As String
            Get
                Return ResourceManager.GetString("String0374", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0375() As String
            Get
                Return ResourceManager.GetString("String0375", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0376() As String
            Get
                Return ResourceManager.GetString("String0376", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0377() As String
            Get
                Return ResourceManager.GetString("String0377", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0378() As String
            Get
                Return ResourceManager.GetString("String0378", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0379() As String
            Get
                Return ResourceManager.GetString("String0379", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0380() As String
            Get
                Return ResourceManager.GetString("String0380", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0381() As String
            Get
                Return ResourceManager.GetString("String0381", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0382() As String
            Get
                Return ResourceManager.GetString("String0382", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0383() As String
            Get
                Return ResourceManager.GetString("String0383", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0384() As String
            Get
                Return ResourceManager.GetString("String0384", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0385() As String
            Get
                Return ResourceManager.GetString("String0385", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0386() As String
            Get
                Return ResourceManager.GetString("String0386", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0387() As String
            Get
                Return ResourceManager.GetString("String0387", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0388() As String
            Get
                Return ResourceManager.GetString("String0388", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0389() As String
            Get
                Return ResourceManager.GetString("String0389", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0390() As String
            Get
                Return ResourceManager.GetString("String0390", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0391() As String
            Get
                Return ResourceManager.GetString("String0391", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0392() As String
            Get
                Return ResourceManager.GetString("String0392", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0393() As String
            Get
                Return ResourceManager.GetString("String0393", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0394() As String
            Get
                Return ResourceManager.GetString("String0394", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0395() As String
            Get
                Return ResourceManager.GetString("String0395", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0396() As String
            Get
                Return ResourceManager.GetString("String0396", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0397() As String
            Get
                Return ResourceManager.GetString("String0397", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0398() As String
            Get
                Return ResourceManager.GetString("String0398", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0399() As String
            Get
                Return ResourceManager.GetString("String0399", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0400() As String
            Get
                Return ResourceManager.GetString("String0400", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0401() As String
            Get
                Return ResourceManager.GetString("String0401", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0402() As String
            Get
                Return ResourceManager.GetString("String0402", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0403() As String
            Get
                Return ResourceManager.GetString("String0403", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0404() As String
            Get
                Return ResourceManager.GetString("String0404", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0405() As String
            Get
                Return ResourceManager.GetString("String0405", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0406() As String
            Get
                Return ResourceManager.GetString("String0406", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0407() As String
            Get
                Return ResourceManager.GetString("String0407", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0408() As String
            Get
                Return ResourceManager.GetString("String0408", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0409() As String
            Get
                Return ResourceManager.GetString("String0409", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0410() As String
            Get
                Return ResourceManager.GetString("String0410", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0411() As String
            Get
                Return ResourceManager.GetString("String0411", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0412() As String
            Get
                Return ResourceManager.GetString("String0412", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0413() As String
            Get
                Return ResourceManager.GetString("String0413", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0414() As String
            Get
                Return ResourceManager.GetString("String0414", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0415() As String
            Get
                Return ResourceManager.GetString("String0415", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0416() As String
            Get
                Return ResourceManager.GetString("String0416", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0417() As String
            Get
                Return ResourceManager.GetString("String0417", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0418() As String
            Get
                Return ResourceManager.GetString("String0418", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0419() As String
            Get
                Return ResourceManager.GetString("String0419", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0420() As String
            Get
                Return ResourceManager.GetString("String0420", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0421() As String
            Get
                Return ResourceManager.GetString("String0421", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0422() As String
            Get
                Return ResourceManager.GetString("String0422", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0423() As String
            Get
                Return ResourceManager.GetString("String0423", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0424() As String
            Get
                Return ResourceManager.GetString("String0424", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0425() As String
            Get
                Return ResourceManager.GetString("String0425", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0426() As String
            Get
                Return ResourceManager.GetString("String0426", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0427() As String
            Get
                Return ResourceManager.GetString("String0427", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0428() As String
            Get
                Return ResourceManager.GetString("String0428", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0429() As String
            Get
                Return ResourceManager.GetString("String0429", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0430() As String
            Get
                Return ResourceManager.GetString("String0430", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0431() As String
            Get
                Return ResourceManager.GetString("String0431", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0432() As String
            Get
                Return ResourceManager.GetString("String0432", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0433() As String
            Get
                Return ResourceManager.GetString("String0433", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0434() As String
            Get
                Return ResourceManager.GetString("String0434", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0435() As String
            Get
                Return ResourceManager.GetString("String0435", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0436() As String
            Get
                Return ResourceManager.GetString("String0436", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0437() As String
            Get
                Return ResourceManager.GetString("String0437", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0438() As String
            Get
                Return ResourceManager.GetString("String0438", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0439() As String
            Get
                Return ResourceManager.GetString("String0439", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0440() As String
            Get
                Return ResourceManager.GetString("String0440", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0441() As String
            Get
                Return ResourceManager.GetString("String0441", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0442() As String
            Get
                Return ResourceManager.GetString("String0442", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0443() As String
            Get
                Return ResourceManager.GetString("String0443", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0444() As String
            Get
                Return ResourceManager.GetString("String0444", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0445() As String
            Get
                Return ResourceManager.GetString("String0445", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0446() As String
            Get
                Return ResourceManager.GetString("String0446", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0447() As String
            Get
                Return ResourceManager.GetString("String0447", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0448() As String
            Get
                Return ResourceManager.GetString("String0448", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0449() As String
            Get
                Return ResourceManager.GetString("String0449", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0450() As String
            Get
                Return ResourceManager.GetString("String0450", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0451() As String
            Get
                Return ResourceManager.GetString("String0451", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0452() As String
            Get
                Return ResourceManager.GetString("String0452", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0453() As String
            Get
                Return ResourceManager.GetString("String0453", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0454() As String
            Get
                Return ResourceManager.GetString("String0454", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0455() As String
            Get
                Return ResourceManager.GetString("String0455", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0456() As String
            Get
                Return ResourceManager.GetString("String0456", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0457() As String
            Get
                Return ResourceManager.GetString("String0457", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0458() As String
            Get
                Return ResourceManager.GetString("String0458", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0459() As String
            Get
                Return ResourceManager.GetString("String0459", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0460() As String
            Get
                Return ResourceManager.GetString("String0460", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0461() As String
            Get
                Return ResourceManager.GetString("String0461", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0462() As String
            Get
                Return ResourceManager.GetString("String0462", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0463() As String
            Get
                Return ResourceManager.GetString("String0463", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0464() As String
            Get
                Return ResourceManager.GetString("String0464", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0465() As String
            Get
                Return ResourceManager.GetString("String0465", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0466() As String
            Get
                Return ResourceManager.GetString("String0466", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0467() As String
            Get
                Return ResourceManager.GetString("String0467", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0468() As String
            Get
                Return ResourceManager.GetString("String0468", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0469() As String
            Get
                Return ResourceManager.GetString("String0469", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0470() As String
            Get
                Return ResourceManager.GetString("String0470", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0471() As String
            Get
                Return ResourceManager.GetString("String0471", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0472() As String
            Get
                Return ResourceManager.GetString("String0472", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0473() As String
            Get
                Return ResourceManager.GetString("String0473", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0474() As String
            Get
                Return ResourceManager.GetString("String0474", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0475() As String
            Get
                Return ResourceManager.GetString("String0475", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0476() As String
            Get
                Return ResourceManager.GetString("String0476", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0477() As String
            Get
                Return ResourceManager.GetString("String0477", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0478() As String
            Get
                Return ResourceManager.GetString("String0478", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0479() As String
            Get
                Return ResourceManager.GetString("String0479", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0480() As String
            Get
                Return ResourceManager.GetString("String0480", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0481() As String
            Get
                Return ResourceManager.GetString("String0481", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0482() As String
            Get
                Return ResourceManager.GetString("String0482", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0483() As String
            Get
                Return ResourceManager.GetString("String0483", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0484() As String
            Get
                Return ResourceManager.GetString("String0484", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0485() As String
            Get
                Return ResourceManager.GetString("String0485", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0486() As String
            Get
                Return ResourceManager.GetString("String0486", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0487() As String
            Get
                Return ResourceManager.GetString("String0487", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0488() As String
            Get
                Return ResourceManager.GetString("String0488", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0489() As String
            Get
                Return ResourceManager.GetString("String0489", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0490() As String
            Get
                Return ResourceManager.GetString("String0490", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0491() As String
            Get
                Return ResourceManager.GetString("String0491", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0492() As String
            Get
                Return ResourceManager.GetString("String0492", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0493() As String
            Get
                Return ResourceManager.GetString("String0493", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0494() As String
            Get
                Return ResourceManager.GetString("String0494", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0495() As String
            Get
                Return ResourceManager.GetString("String0495", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0496() As String
            Get
                Return ResourceManager.GetString("String0496", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0497() As String
            Get
                Return ResourceManager.GetString("String0497", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0498() As String
            Get
                Return ResourceManager.GetString("String0498", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0499() As String
            Get
                Return ResourceManager.GetString("String0499", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0500() As String
            Get
                Return ResourceManager.GetString("String0500", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0501() As String
            Get
                Return ResourceManager.GetString("String0501", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0502() As String
            Get
                Return ResourceManager.GetString("String0502", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0503() As String
            Get
                Return ResourceManager.GetString("String0503", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0504() As String
            Get
                Return ResourceManager.GetString("String0504", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0505() As String
            Get
                Return ResourceManager.GetString("String0505", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0506() As String
            Get
                Return ResourceManager.GetString("String0506", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0507() As String
            Get
                Return ResourceManager.GetString("String0507", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0508() As String
            Get
                Return ResourceManager.GetString("String0508", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0509() As String
            Get
                Return ResourceManager.GetString("String0509", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0510() As String
            Get
                Return ResourceManager.GetString("String0510", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0511() As String
            Get
                Return ResourceManager.GetString("String0511", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0512() As String
            Get
                Return ResourceManager.GetString("String0512", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0513() As String
            Get
                Return ResourceManager.GetString("String0513", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0514() As String
            Get
                Return ResourceManager.GetString("String0514", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0515() As String
            Get
                Return ResourceManager.GetString("String0515", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0516() As String
            Get
                Return ResourceManager.GetString("String0516", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0517() As String
            Get
                Return ResourceManager.GetString("String0517", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0518() As String
            Get
                Return ResourceManager.GetString("String0518", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0519() As String
            Get
                Return ResourceManager.GetString("String0519", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0520() As String
            Get
                Return ResourceManager.GetString("String0520", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0521() As String
            Get
                Return ResourceManager.GetString("String0521", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0522() As String
            Get
                Return ResourceManager.GetString("String0522", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0523() As String
            Get
                Return ResourceManager.GetString("String0523", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0524() As String
            Get
                Return ResourceManager.GetString("String0524", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0525() As String
            Get
                Return ResourceManager.GetString("String0525", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0526() As String
            Get
                Return ResourceManager.GetString("String0526", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0527() As String
            Get
                Return ResourceManager.GetString("String0527", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0528() As String
            Get
                Return ResourceManager.GetString("String0528", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0529() As String
            Get
                Return ResourceManager.GetString("String0529", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0530() As String
            Get
                Return ResourceManager.GetString("String0530", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0531() As String
            Get
                Return ResourceManager.GetString("String0531", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0532() As String
            Get
                Return ResourceManager.GetString("String0532", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0533() As String
            Get
                Return ResourceManager.GetString("String0533", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0534() As String
            Get
                Return ResourceManager.GetString("String0534", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0535() As String
            Get
                Return ResourceManager.GetString("String0535", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0536() As String
            Get
                Return ResourceManager.GetString("String0536", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0537() As String
            Get
                Return ResourceManager.GetString("String0537", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0538() As String
            Get
                Return ResourceManager.GetString("String0538", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0539() As String
            Get
                Return ResourceManager.GetString("String0539", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0540() As String
            Get
                Return ResourceManager.GetString("String0540", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0541() As String
            Get
                Return ResourceManager.GetString("String0541", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0542() As String
            Get
                Return ResourceManager.GetString("String0542", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0543() As String
            Get
                Return ResourceManager.GetString("String0543", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0544() As String
            Get
                Return ResourceManager.GetString("String0544", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0545() As String
            Get
                Return ResourceManager.GetString("String0545", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0546() As String
            Get
                Return ResourceManager.GetString("String0546", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0547() As String
            Get
                Return ResourceManager.GetString("String0547", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0548() As String
            Get
                Return ResourceManager.GetString("String0548", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0549() As String
            Get
                Return ResourceManager.GetString("String0549", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0550() As String
            Get
                Return ResourceManager.GetString("String0550", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0551() As String
            Get
                Return ResourceManager.GetString("String0551", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0552() As String
            Get
                Return ResourceManager.GetString("String0552", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0553() As String
            Get
                Return ResourceManager.GetString("String0553", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0554() As String
            Get
                Return ResourceManager.GetString("String0554", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0555() As String
            Get
                Return ResourceManager.GetString("String0555", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0556() As String
            Get
                Return ResourceManager.GetString("String0556", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0557() As String
            Get
                Return ResourceManager.GetString("String0557", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0558() As String
            Get
                Return ResourceManager.GetString("String0558", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0559() As String
            Get
                Return ResourceManager.GetString("String0559", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0560() As String
            Get
                Return ResourceManager.GetString("String0560", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0561() As String
            Get
                Return ResourceManager.GetString("String0561", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0562() As String
            Get
                Return ResourceManager.GetString("String0562", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property String0563() As String
            Get
                Return ResourceManager.GetString("String0563", resourceCulture)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property t_01() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("t_01", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property t_021() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("t_021", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tb43() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tb43", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tb431() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tb431", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tb432() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tb432", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toFull() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toFull", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toFullOff() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toFullOff", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tomarker() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tomarker", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property toNormal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("toNormal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tP04() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tP04", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tP05() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tP05", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tPage02() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tPage02", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tPage021() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tPage021", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tripload2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tripload2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property tripsave2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tripsave2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ttt1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ttt1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ttt2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ttt2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ttt3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ttt3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property ttt4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ttt4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property unavailable() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("unavailable", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property video() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("video", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property view2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("view2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property yellowlight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yellowlight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
