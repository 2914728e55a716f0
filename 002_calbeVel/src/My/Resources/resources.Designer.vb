Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("calbeVel.Resources", GetType(Resources).Assembly)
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
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot;&gt;
        ''' &lt;AllDayArea&gt;
        '''  &lt;AllDayTimeArea BackColor=&quot;#EBF0D8&quot; BorderColor=&quot;#D1DEB1&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma, Style=Bold&quot; ForeColor=&quot;#316AC5&quot;&gt;
        '''   &lt;Cells Alignment=&quot;Center&quot; BackColor=&quot;#EBF0D8&quot; BorderColor=&quot;#D1DEB1&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma&quot; Height=&quot;15&quot; /&gt;
        '''  &lt;/AllDayTimeArea&gt;
        ''' &lt;/AllDayArea&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item Selec [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property DayviewStyleBlue() As String
            Get
                Return ResourceManager.GetString("DayviewStyleBlue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot; TimeIndicatorColor=&quot;#00C7EF&quot;&gt;
        ''' &lt;AllDayArea&gt;
        '''   &lt;AllDayTimeArea BackColor=&quot;#B1DBEA&quot; BorderColor=&quot;#004880&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma, Style=Bold&quot; ForeColor=&quot;#0091C7&quot;&gt;
        '''   &lt;MouseOverData BackColor2=&quot;#F0F4CF&quot; /&gt;
        '''   &lt;Cells Alignment=&quot;Center&quot; BackColor=&quot;#B1DBEA&quot; BorderColor=&quot;#004880&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma&quot; Height=&quot;15&quot; /&gt;
        '''  &lt;/AllDayTimeArea&gt;
        ''' &lt;/AllDayArea&gt;
        '''&lt;ItemArea&gt;
        ''  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property DayviewStyleCPITF() As String
            Get
                Return ResourceManager.GetString("DayviewStyleCPITF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot;&gt;
        ''' &lt;AllDayArea&gt;
        '''  &lt;AllDayTimeArea BackColor=&quot;#CFC5B6&quot; BorderColor=&quot;#E3DFD4&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma, Style=Bold&quot; ForeColor=&quot;#666666&quot;&gt;
        '''   &lt;Cells Alignment=&quot;Center&quot; BackColor=&quot;#CFC5B6&quot; BorderColor=&quot;#E3DFD4&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma&quot; Height=&quot;15&quot; /&gt;
        '''  &lt;/AllDayTimeArea&gt;
        ''' &lt;/AllDayArea&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item Selec [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property DayviewStyleGold() As String
            Get
                Return ResourceManager.GetString("DayviewStyleGold", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot;&gt;
        '''	&lt;AllDayArea&gt;
        '''		&lt;AllDayTimeArea BackColor=&quot;#DEF9D3&quot; BorderColor=&quot;#668064&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma, Style=&amp;quot;Bold&quot; ForeColor=&quot;#000000&quot;&gt;
        '''			&lt;Cells Alignment=&quot;Center&quot; BackColor=&quot;#DEF9D3&quot; BorderColor=&quot;#4E7334&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma&quot; Height=&quot;15&quot; /&gt;
        '''		&lt;/AllDayTimeArea&gt;
        '''	&lt;/AllDayArea&gt;
        '''	&lt;ItemArea&gt;
        '''   [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property DayViewStyleGreen() As String
            Get
                Return ResourceManager.GetString("DayViewStyleGreen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot;&gt;
        ''' &lt;AllDayArea&gt;
        '''  &lt;AllDayTimeArea BackColor=&quot;#E8DFD9&quot; BorderColor=&quot;#DBCBC2&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma, Style=Bold&quot; ForeColor=&quot;#44120E&quot;&gt;
        '''   &lt;Cells Alignment=&quot;Center&quot; BackColor=&quot;#E8DFD9&quot; BorderColor=&quot;#DBCBC2&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma&quot; Height=&quot;15&quot; /&gt;
        '''  &lt;/AllDayTimeArea&gt;
        ''' &lt;/AllDayArea&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item Selec [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property DayViewStyleMintChocolate() As String
            Get
                Return ResourceManager.GetString("DayViewStyleMintChocolate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot;&gt;
        ''' &lt;AllDayArea&gt;
        '''  &lt;AllDayTimeArea BackColor=&quot;#ECD4B9&quot; BorderColor=&quot;#E6C29E&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma, Style=Bold&quot; ForeColor=&quot;#926A2D&quot;&gt;
        '''   &lt;Cells Alignment=&quot;Center&quot; BackColor=&quot;#ECD4B9&quot; BorderColor=&quot;#E6C29E&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma&quot; Height=&quot;15&quot; /&gt;
        '''  &lt;/AllDayTimeArea&gt;
        ''' &lt;/AllDayArea&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item Selec [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property DayviewStyleOrange() As String
            Get
                Return ResourceManager.GetString("DayviewStyleOrange", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot;&gt;
        '''	&lt;AllDayArea&gt;
        '''  	&lt;AllDayTimeArea BackColor=&quot;#C9C4DF&quot; BorderColor=&quot;#C9C4DF&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma, Style=&amp;quot;Bold&quot; ForeColor=&quot;#6B6593&quot;&gt;
        '''   		&lt;Cells Alignment=&quot;Center&quot; BackColor=&quot;#C9C4DF&quot; BorderColor=&quot;#474275&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma&quot; Height=&quot;15&quot; /&gt;
        '''  	&lt;/AllDayTimeArea&gt;
        '''&lt;/AllDayArea&gt;
        '''&lt;ItemArea&gt;
        '''  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property DayviewStylePurple() As String
            Get
                Return ResourceManager.GetString("DayviewStylePurple", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot;&gt;
        '''	&lt;AllDayArea&gt;
        '''  	&lt;AllDayTimeArea BackColor=&quot;#EDDAD9&quot; BorderColor=&quot;#E1B9B7&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma, Style=&amp;quot;Bold&quot; ForeColor=&quot;#A33833&quot;&gt;
        '''   		&lt;Cells Alignment=&quot;Center&quot; BackColor=&quot;#EDDAD9&quot; BorderColor=&quot;#E1B9B7&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; Font=&quot;8.25pt, Tahoma&quot; Height=&quot;15&quot; /&gt;
        '''  	&lt;/AllDayTimeArea&gt;
        '''&lt;/AllDayArea&gt;
        '''&lt;ItemArea&gt;
        '''  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property DayviewStyleRed() As String
            Get
                Return ResourceManager.GetString("DayviewStyleRed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;DayViewRenderer xmlns=&quot;http://www.infragistics.com/DayViewRenderer&quot;&gt;&lt;/DayViewRenderer&gt;.
        '''</summary>
        Friend ReadOnly Property DayviewStyleWPF() As String
            Get
                Return ResourceManager.GetString("DayviewStyleWPF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;
        '''  &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#A09B91&quot; /&gt;
        ''' &lt;LayoutData ScrollbarType=&quot;Buttons&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; BorderColor=&quot;#FFFFFF&quot; BackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#ECE9D8&quot; BorderColor=&quot;#A09B91&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;Black&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;Black&quot; /&gt;
        '''    &lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        ''' [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ListStyleBlue() As String
            Get
                Return ResourceManager.GetString("ListStyleBlue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer TimeIndicatorColor=&quot;#00C7EF&quot; xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;
        '''	&lt;Borders Color=&quot;#004880&quot; Style=&quot;Solid&quot; Width=&quot;1px&quot; /&gt;
        '''	&lt;ItemArea&gt;
        '''		&lt;Item BackColor=&quot;#FFFFFF&quot; BorderColor=&quot;#FFFFFF&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; /&gt;
        '''		&lt;HeaderArea BackColor=&quot;#B1DBEA&quot; BorderColor=&quot;#004880&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#0091C7&quot;&gt;
        '''		&lt;MouseOverData BackColor=&quot;#F0F4CF&quot; ForeColor=&quot;#0091C7&quot; /&gt;
        '''		&lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        ''' [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ListStyleCPITF() As String
            Get
                Return ResourceManager.GetString("ListStyleCPITF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;
        ''' &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#D0BE9E&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; BorderColor=&quot;Black&quot; BackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#F6F1EA&quot; BorderColor=&quot;#CFC5B6&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#666666&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#EDE9DF&quot; ForeColor=&quot;#666666&quot; /&gt;
        '''&lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        '''  &lt;/HeaderArea&gt;
        ''' &lt;/ItemArea&gt;
        ''' &lt;Header&gt;
        ''' [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ListStyleGold() As String
            Get
                Return ResourceManager.GetString("ListStyleGold", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;
        '''	&lt;Borders Color=&quot;#668064&quot; Style=&quot;Solid&quot; Width=&quot;1px&quot; /&gt;
        ''' &lt;ItemArea&gt;
        '''  &lt;Item BackColor=&quot;#FFFFFF&quot; BorderColor=&quot;#FFFFFF&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; /&gt;
        '''  &lt;HeaderArea BackColor=&quot;#DEF9D3&quot; BorderColor=&quot;#668064&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#000000&quot;&gt;
        '''  &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#000000&quot; /&gt;
        '''   &lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        ''' &lt;/HeaderArea&gt;
        ''' &lt;/ItemArea&gt;
        ''' &lt;Header&gt;
        ''' [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ListStyleGreen() As String
            Get
                Return ResourceManager.GetString("ListStyleGreen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;
        ''' &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#BB9F95&quot; /&gt;
        '''&lt;ItemArea&gt;
        '''  &lt;Item BackColor=&quot;#FFFFFF&quot; BorderColor=&quot;#FFFFFF&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; /&gt;
        '''  &lt;HeaderArea BackColor=&quot;#DEF9D3&quot; BorderColor=&quot;#668064&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#000000&quot;&gt;
        '''  &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#000000&quot; /&gt;
        '''   &lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        ''' &lt;/HeaderArea&gt;
        ''' &lt;/ItemArea&gt;
        ''' &lt;Header&gt;
        '''  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ListStyleMintChocolate() As String
            Get
                Return ResourceManager.GetString("ListStyleMintChocolate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;
        '''	&lt;Borders Color=&quot;#8E3636&quot; Style=&quot;Solid&quot; Width=&quot;1px&quot; /&gt;
        '''	&lt;ItemArea&gt;
        '''		&lt;Item BackColor=&quot;#FFFFFF&quot; BorderColor=&quot;#FFFFFF&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; /&gt;
        '''		&lt;HeaderArea BackColor=&quot;#EDDAD9&quot; BorderColor=&quot;#E1B9B7&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#A33833&quot;&gt;
        '''		&lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#5B4B39&quot; /&gt;
        '''		&lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        '''		&lt;/HeaderArea&gt;
        '''	&lt;/ItemArea&gt;
        '''	&lt;Header&gt;
        '''  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ListStyleOrange() As String
            Get
                Return ResourceManager.GetString("ListStyleOrange", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;
        ''' &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#9BA6CA&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; BorderColor=&quot;#FFFFFF&quot; BackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#C9C4DF&quot; BorderColor=&quot;#474275&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#000000&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#000000&quot; /&gt;
        '''&lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        '''  &lt;/HeaderArea&gt;
        ''' &lt;/ItemArea&gt;
        ''' &lt;Header&gt;
        ''' [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ListStylePurple() As String
            Get
                Return ResourceManager.GetString("ListStylePurple", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;
        '''&lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#DA928F&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; BorderColor=&quot;#FFFFFF&quot; BackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#EDDAD9&quot; BorderColor=&quot;#E1B9B7&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#A33833&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#5B4B39&quot; /&gt;
        '''    &lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        '''&lt;/HeaderArea&gt;
        '''  &lt;/ItemArea&gt;
        '''   [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ListStyleRed() As String
            Get
                Return ResourceManager.GetString("ListStyleRed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ListRenderer xmlns=&quot;http://www.infragistics.com/ListRenderer&quot;&gt;&lt;/ListRenderer&gt;.
        '''</summary>
        Friend ReadOnly Property ListStyleWPF() As String
            Get
                Return ResourceManager.GetString("ListStyleWPF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized image similar to (Bitmap).
        '''</summary>
        Friend ReadOnly Property LoadingDock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LoadingDock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer Caption=&quot;Activities&quot; xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;
        '''  &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#004880&quot; /&gt;
        ''' &lt;NavigationButtons DaysSelectBackColor=&quot;#B1DBEA&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item DefaultBackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#B1DBEA&quot; BorderColor=&quot;#004880&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#0091C7&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#F0F4CF&quot; ForeColor=&quot;#0091C7&quot; /&gt;
        '''  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ScheduleStyleBlue() As String
            Get
                Return ResourceManager.GetString("ScheduleStyleBlue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer Caption=&quot;Activities&quot; TimeIndicatorColor=&quot;#00C7EF&quot; xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;
        '''	&lt;Borders Color=&quot;#004880&quot; Style=&quot;Solid&quot; Width=&quot;1px&quot; /&gt;
        '''	&lt;ItemArea&gt;
        '''		&lt;Item DefaultBackColor=&quot;#FFFFFF&quot; /&gt;
        '''		&lt;HeaderArea BackColor=&quot;#B1DBEA&quot; BorderColor=&quot;#004880&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#0091C7&quot;&gt;
        '''		&lt;MouseOverData BackColor=&quot;#F0F4CF&quot; ForeColor=&quot;#0091C7&quot; /&gt;
        ''' [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ScheduleStyleCPITF() As String
            Get
                Return ResourceManager.GetString("ScheduleStyleCPITF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer Caption=&quot;Activities&quot; xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;
        '''  &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#E9C99E
        ''&quot; /&gt;
        ''' &lt;NavigationButtons DaysSelectBackColor=&quot;#F6F1EA&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item DefaultBackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#F6F1EA&quot; BorderColor=&quot;#CFC5B6&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#666666&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#EDE9DF [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ScheduleStyleGold() As String
            Get
                Return ResourceManager.GetString("ScheduleStyleGold", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer Caption=&quot;Activities&quot; xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;
        ''' &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#668064&quot; /&gt;
        ''' &lt;NavigationButtons DaysSelectBackColor=&quot;#DEF9D3&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item DefaultBackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#DEF9D3&quot; BorderColor=&quot;#668064&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#000000&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#000000&quot; /&gt;
        '''  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ScheduleStyleGreen() As String
            Get
                Return ResourceManager.GetString("ScheduleStyleGreen", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer Caption=&quot;Activities&quot; xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;
        '''  &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#BB9F95&quot; /&gt;
        ''' &lt;NavigationButtons DaysSelectBackColor=&quot;#DEF9D3&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item DefaultBackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#DEF9D3&quot; BorderColor=&quot;#668064&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#000000&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#000000&quot; /&gt;
        '''&lt;Notes BackColor=&quot;Aqua&quot; Color=&quot;Black&quot; /&gt;
        '''&lt;  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ScheduleStyleMintChocolate() As String
            Get
                Return ResourceManager.GetString("ScheduleStyleMintChocolate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer Caption=&quot;Activities&quot; xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;
        '''	&lt;Borders Color=&quot;#8E3636&quot; Style=&quot;Solid&quot; Width=&quot;1px&quot; /&gt;
        '''	&lt;NavigationButtons DaysSelectBackColor=&quot;#EDDAD9&quot; /&gt;
        '''	&lt;ItemArea&gt;
        '''		&lt;Item DefaultBackColor=&quot;#FFFFFF&quot; /&gt;
        '''		&lt;HeaderArea BackColor=&quot;#EDDAD9&quot; BorderColor=&quot;#E1B9B7&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#A33833&quot;&gt;
        '''		&lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#5B4B39&quot; /&gt;
        '''		&lt;/HeaderArea&gt;
        '''	&lt;/ItemArea&gt;
        '''	&lt;Header&gt;
        '''  [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ScheduleStyleOrange() As String
            Get
                Return ResourceManager.GetString("ScheduleStyleOrange", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer Caption=&quot;Activities&quot; xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;
        '''  &lt;Borders Style=&quot;Solid&quot; Width=&quot;1px&quot; Color=&quot;#9BA6CA&quot; /&gt;
        ''' &lt;NavigationButtons DaysSelectBackColor=&quot;#C9C4DF&quot; /&gt;
        '''  &lt;ItemArea&gt;
        '''    &lt;Item DefaultBackColor=&quot;#FFFFFF&quot; /&gt;
        '''    &lt;HeaderArea BackColor=&quot;#C9C4DF&quot; BorderColor=&quot;#474275&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#000000&quot;&gt;
        '''    &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#000000&quot; /&gt;
        '''&lt;Notes BackColor=&quot;ActiveCaptio [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ScheduleStylePurple() As String
            Get
                Return ResourceManager.GetString("ScheduleStylePurple", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer Caption=&quot;Activities&quot; xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;
        '''	&lt;Borders Color=&quot;#8E3636&quot; Style=&quot;Solid&quot; Width=&quot;1px&quot; /&gt;
        '''	&lt;NavigationButtons DaysSelectBackColor=&quot;#EDDAD9&quot; /&gt;
        '''	&lt;ItemArea&gt;
        ''' &lt;Item DefaultBackColor=&quot;#FFFFFF&quot; /&gt;
        '''  &lt;HeaderArea BackColor=&quot;#EDDAD9&quot; BorderColor=&quot;#E1B9B7&quot; BorderStyle=&quot;Solid&quot; BorderWidth=&quot;1px&quot; ForeColor=&quot;#A33833&quot;&gt;
        '''   &lt;MouseOverData BackColor=&quot;#FFFFC1&quot; ForeColor=&quot;#5B4B39&quot; /&gt;
        '''    &lt;No [rest of string was truncated]&quot;;.
        '''</summary>
        Friend ReadOnly Property ScheduleStyleRed() As String
            Get
                Return ResourceManager.GetString("ScheduleStyleRed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;utf-8&quot; ?&gt;
        '''&lt;ScheduleRenderer xmlns=&quot;http://www.infragistics.com/ScheduleRenderer&quot;&gt;&lt;/ScheduleRenderer&gt;.
        '''</summary>
        Friend ReadOnly Property ScheduleStyleWPF() As String
            Get
                Return ResourceManager.GetString("ScheduleStyleWPF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized image similar to (Bitmap).
        '''</summary>
        Friend ReadOnly Property TimeBarForTip() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TimeBarForTip", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
