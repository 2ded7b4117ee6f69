Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Travian_Toolkit.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend ReadOnly Property Akt() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Akt", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property alarm05() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("alarm05", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property alarm15() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("alarm15", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property crunch() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("crunch", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property door_creak_1() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("door_creak_1", resourceCulture)
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '&lt;items&gt;
        '  &lt;item ID=&quot;sim_0&quot; img=&quot;img_city_dark/b0.gif&quot;&gt;&lt;/item&gt;
        '  &lt;item ID=&quot;sim_1&quot; img=&quot;img_city_dark/b1.gif&quot;&gt;Holzf&#228;ller&lt;/item&gt;
        '  &lt;item ID=&quot;sim_2&quot; img=&quot;img_city_dark/b2.gif&quot;&gt;Lehmgrube&lt;/item&gt;
        '  &lt;item ID=&quot;sim_3&quot; img=&quot;img_city_dark/b3.gif&quot;&gt;Eisenmine&lt;/item&gt;
        '  &lt;item ID=&quot;sim_4&quot; img=&quot;img_city_dark/b4.gif&quot;&gt;Getreidefarm&lt;/item&gt;
        '  &lt;item ID=&quot;sim_5&quot; img=&quot;img_city_dark/b7.gif&quot;&gt;S&#228;gewerk&lt;/item&gt;
        '  &lt;item ID=&quot;sim_6&quot; img=&quot;img_city_dark/b5.gif&quot;&gt;Ziegelei&lt;/item&gt;
        '  &lt;item ID=&quot;sim_7&quot; img=&quot;img_city_dark/b6.gif&quot;&gt;Eisengi&#223;erei&lt;/item&gt;
        '  &lt;item ID=&quot;sim_8&quot; i [rest of string was truncated]";.
        '</summary>
        Friend ReadOnly Property Gebäude() As String
            Get
                Return ResourceManager.GetString("Gebäude", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Kl() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Kl", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Kreuz() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Kreuz", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property leisteL() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("leisteL", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property leisteR() As Global.System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("leisteR", resourceCulture)
                Return CType(obj,Global.System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property misc1_22() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("misc1_22", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Moo_Chris_He_43() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Moo_Chris_He_43", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property r() As Global.System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("r", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property tkup() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("tkup", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '<summary>
        '  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '&lt;items&gt;
        '  &lt;item ID=&quot;sim_0&quot; img=&quot;img_c_lv.jpg&quot;&gt;Legionär&lt;/item&gt;
        '  &lt;item ID=&quot;sim_1&quot; img=&quot;img_c_ll.jpg&quot;&gt;Prätorianer&lt;/item&gt;
        '  &lt;item ID=&quot;sim_2&quot; img=&quot;img_c_lk.jpg&quot;&gt;Imperianer&lt;/item&gt;
        '  &lt;item ID=&quot;sim_3&quot; img=&quot;img_c_lc.jpg&quot;&gt;Equites Legati&lt;/item&gt;
        '  &lt;item ID=&quot;sim_4&quot; img=&quot;img_c_ls.jpg&quot;&gt;Equites Imperatoris&lt;/item&gt;
        '  &lt;item ID=&quot;sim_5&quot; img=&quot;img_c_lr.jpg&quot;&gt;Equites Caesaris&lt;/item&gt;
        '  &lt;item ID=&quot;sim_6&quot; img=&quot;img_c_lf.jpg&quot;&gt;Rammb [rest of string was truncated]";.
        '</summary>
        Friend ReadOnly Property Truppen() As String
            Get
                Return ResourceManager.GetString("Truppen", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
