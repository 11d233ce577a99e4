''' <summary>
''' Keeps per-user appearance values: colours, fonts, layouts, border styles, alignments, positions
''' and text, each stored as a named setting in the ApplicationSettingsBase store. Every property
''' reads and writes through the base indexer, using a key string identical to the property's own
''' name; the base class registers settings under those names. Values load from the per-user store
''' on first read. A change made through a setter stays in memory until Save is called on the
''' instance. When nothing is saved, a value comes from the DefaultSettingValue string, converted by
''' the property type's converter; properties without that attribute read as their type's empty
''' value until assigned. Shared helpers at the end convert an object to a type, set a file-dialog
''' option and copy one array into another, and a function gives the number of users for a licence
''' session.
''' </summary>
Friend NotInheritable Class frmSettings
    Inherits System.Configuration.ApplicationSettingsBase

    ''' <summary>
    ''' UserScopedSetting puts this value in the per-user store, so it can be changed and saved at
    ''' run time. The "White" default becomes Color.White through the Color type converter whenever
    ''' no saved value exists.
    ''' </summary>
    <Global.System.Configuration.UserScopedSetting(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmDocChoice_frmDocChoice_BackColor() As System.Drawing.Color
        Get
            ' The key must stay identical to the property name, because the base class registers
            ' each setting under its property name. A lookup with any other name throws
            ' SettingsPropertyNotFoundException. The first read through the indexer loads the
            ' values from the settings provider.
            Return CType(Me("frmDocChoice_frmDocChoice_BackColor"), System.Drawing.Color)
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' Assigning through the indexer first raises SettingChanging, where a handler can
            ' cancel the change, and then PropertyChanged. The new value is held in memory only,
            ' until Save writes it to the user's store.
            Me("frmDocChoice_frmDocChoice_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' This setting has no DefaultSettingValue, so until a value is saved for the user the getter
    ''' yields an empty Color (Color.Empty). CType gives a structure its default value when the
    ''' stored object is Nothing.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property frmDocChoice_frmDocChoice_BackColor2() As System.Drawing.Color
        Get
            ' Converting the stored Object to Color unboxes it. A stored object of another type
            ' would raise InvalidCastException here rather than in the caller.
            Return CType(Me("frmDocChoice_frmDocChoice_BackColor2"), System.Drawing.Color)
        End Get
        Set(ByVal value As System.Drawing.Color)
            Me("frmDocChoice_frmDocChoice_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' The setting holds text, not an Image object, and its default is an empty String. Any
    ''' conversion of this text into a picture happens outside this class.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmDocChoice_frmDocChoice_BackgroundImage() As String
        Get
            Return CType(Me("frmDocChoice_frmDocChoice_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmDocChoice_frmDocChoice_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The "None" default is parsed by member name into ImageLayout.None. The default string must
    ''' stay the name of an ImageLayout member, or converting the default fails when it is read.
    ''' </summary>
    <Global.System.Configuration.UserScopedSetting(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmDocChoice_frmDocChoice_BackgroundImageLayout() As System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmDocChoice_frmDocChoice_BackgroundImageLayout"), System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As System.Windows.Forms.ImageLayout)
            Me("frmDocChoice_frmDocChoice_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' FontConverter parses the default "Arial, 8.25pt, style=Bold" into family Arial, size 8.25
    ''' points and FontStyle.Bold. The setting stores a whole Font object, so size and style are
    ''' saved together with the family.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt, style=Bold")> _
    Public Property frmDocChoice_frmDocChoice_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmDocChoice_frmDocChoice_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmDocChoice_frmDocChoice_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts by colour name to Color.Black. A user-saved colour replaces it
    ''' once Save has run.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmDocChoice_frmDocChoice_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_frmDocChoice_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_frmDocChoice_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' User-scoped text with an empty default. The getter and setter differ from the colour
    ''' settings only in the String conversion.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmDocChoice_frmDocChoice_Text() As String
        Get
            Return CType(Me("frmDocChoice_frmDocChoice_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmDocChoice_frmDocChoice_Text") = value
        End Set
    End Property

    ''' <summary>
    ''' ColorConverter reads the default "2, 20, 161" as a red, green, blue triple: red 2, green 20,
    ''' blue 161, with alpha 255 (fully opaque).
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2, 20, 161")> _
    Public Property frmDocChoice_Panel1_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel1_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel1_BackColor") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmDocChoice_Panel1_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel1_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel1_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "Black" converts by colour name. Saving stores the colour in a text form that
    ''' ColorConverter reads back.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmDocChoice_Panel1_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel1_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel1_ForeColor") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2, 20, 161")> _
    Public Property frmDocChoice_Panel2_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel2_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel2_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White and is independent of the other BackColor2
    ''' settings.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmDocChoice_Panel2_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel2_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel2_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "Black" converts to Color.Black. Each panel's foreground colour is a separate
    ''' key, so a change to one is not copied to the others.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmDocChoice_Panel2_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel2_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel2_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The default is again the triple 2, 20, 161, parsed as red 2, green 20, blue 161 with alpha
    ''' 255.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("2, 20, 161")> _
    Public Property frmDocChoice_Panel3_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel3_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel3_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "104, 115, 199" parses as red 104, green 115, blue 199, fully opaque. It is the
    ''' only BackColor2 default in this class given as a numeric triple.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("104, 115, 199")> _
    Public Property frmDocChoice_Panel3_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel3_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel3_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "Black" converts by name to Color.Black when no saved value exists.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmDocChoice_Panel3_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocChoice_Panel3_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocChoice_Panel3_ForeColor") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmDocLIst_frmDocList_BackColor() As Global.System.Drawing.Color
        Get
            ' The key repeats the property name character for character, including the capital I.
            Return CType(Me("frmDocLIst_frmDocList_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocLIst_frmDocList_BackColor") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property frmDocLIst_frmDocList_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocLIst_frmDocList_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocLIst_frmDocList_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' Text setting with an empty default. Any image it names is loaded outside this class.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmDocLIst_frmDocList_BackgroundImage() As String
        Get
            Return CType(Me("frmDocLIst_frmDocList_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmDocLIst_frmDocList_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The "None" default converts to ImageLayout.None by member name.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmDocLIst_frmDocList_BackgroundImageLayout() As Global.System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmDocLIst_frmDocList_BackgroundImageLayout"), Global.System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.ImageLayout)
            Me("frmDocLIst_frmDocList_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' The default parses to Arial, 8.25 points, bold, the same value as the other form-level Font
    ''' settings here, but each is stored separately.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt, style=Bold")> _
    Public Property frmDocLIst_frmDocList_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmDocLIst_frmDocList_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmDocLIst_frmDocList_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmDocLIst_frmDocList_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmDocLIst_frmDocList_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmDocLIst_frmDocList_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' User-scoped text with an empty default. A saved value replaces it only after Save.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmDocLIst_frmDocList_Text() As String
        Get
            Return CType(Me("frmDocLIst_frmDocList_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmDocLIst_frmDocList_Text") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White for this key.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmExport_frmExport_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmExport_frmExport_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmExport_frmExport_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' With no DefaultSettingValue, this colour reads as Color.Empty until one is assigned and
    ''' saved.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property frmExport_frmExport_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmExport_frmExport_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmExport_frmExport_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a String with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmExport_frmExport_BackgroundImage() As String
        Get
            Return CType(Me("frmExport_frmExport_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmExport_frmExport_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" is parsed by member name into ImageLayout.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmExport_frmExport_BackgroundImageLayout() As Global.System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmExport_frmExport_BackgroundImageLayout"), Global.System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.ImageLayout)
            Me("frmExport_frmExport_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' FontConverter turns "Arial, 8.25pt, style=Bold" into an 8.25-point bold Arial font when no
    ''' saved font exists.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt, style=Bold")> _
    Public Property frmExport_frmExport_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmExport_frmExport_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmExport_frmExport_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmExport_frmExport_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmExport_frmExport_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmExport_frmExport_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' Text setting whose default is empty. The value round-trips unchanged through the user's
    ''' store.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmExport_frmExport_Text() As String
        Get
            Return CType(Me("frmExport_frmExport_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmExport_frmExport_Text") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmImport_frmImport_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmImport_frmImport_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmImport_frmImport_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' There is no default attribute, so an unsaved read gives Color.Empty through CType's handling
    ''' of Nothing for a structure.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property frmImport_frmImport_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmImport_frmImport_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmImport_frmImport_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' The setting holds text only, with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmImport_frmImport_BackgroundImage() As String
        Get
            Return CType(Me("frmImport_frmImport_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmImport_frmImport_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" maps to ImageLayout.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmImport_frmImport_BackgroundImageLayout() As Global.System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmImport_frmImport_BackgroundImageLayout"), Global.System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.ImageLayout)
            Me("frmImport_frmImport_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' The default font parses as Arial, 8.25 points, bold.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt, style=Bold")> _
    Public Property frmImport_frmImport_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmImport_frmImport_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmImport_frmImport_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmImport_frmImport_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmImport_frmImport_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmImport_frmImport_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' User-scoped text with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmImport_frmImport_Text() As String
        Get
            Return CType(Me("frmImport_frmImport_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmImport_frmImport_Text") = value
        End Set
    End Property

    ''' <summary>
    ''' This key has only a BackColor setting, with "White" as the default, so no second colour,
    ''' font or layout is kept for it here.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmImport_PanelChoix1_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmImport_PanelChoix1_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmImport_PanelChoix1_BackColor") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmImport_PanelChoix2_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmImport_PanelChoix2_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmImport_PanelChoix2_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer setting whose "100" default converts to 100. The setter accepts any Integer value,
    ''' since nothing here limits the range.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("100")> _
    Public Property frmSecond_BackgroundImage_opacity() As Integer
        Get
            ' Converting the stored Object to Integer unboxes the saved number. When nothing is
            ' saved, the parsed default of 100 is what comes back.
            Return CType(Me("frmSecond_BackgroundImage_opacity"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("frmSecond_BackgroundImage_opacity") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmMain_frmMain_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_frmMain_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_frmMain_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' "Transparent" converts to Color.Transparent, whose alpha is 0. This differs from
    ''' Color.Empty, which the BackColor2 settings without a default return.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Transparent")> _
    Public Property frmMain_frmMain_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_frmMain_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_frmMain_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' Text setting with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmMain_frmMain_BackgroundImage() As String
        Get
            Return CType(Me("frmMain_frmMain_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmMain_frmMain_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" converts to ImageLayout.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmMain_frmMain_BackgroundImageLayout() As Global.System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmMain_frmMain_BackgroundImageLayout"), Global.System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.ImageLayout)
            Me("frmMain_frmMain_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' The default parses as Arial, 8.25 points, bold.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt, style=Bold")> _
    Public Property frmMain_frmMain_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmMain_frmMain_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmMain_frmMain_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmMain_frmMain_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_frmMain_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_frmMain_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' User-scoped text with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmMain_frmMain_Text() As String
        Get
            Return CType(Me("frmMain_frmMain_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmMain_frmMain_Text") = value
        End Set
    End Property

    ''' <summary>
    ''' The "MiddleCenter" default is parsed by member name into ContentAlignment.MiddleCenter. The
    ''' stored value must stay a ContentAlignment member.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("MiddleCenter")> _
    Public Property frmMain_Label1_TextAlign() As Global.System.Drawing.ContentAlignment
        Get
            Return CType(Me("frmMain_Label1_TextAlign"), Global.System.Drawing.ContentAlignment)
        End Get
        Set(ByVal value As Global.System.Drawing.ContentAlignment)
            Me("frmMain_Label1_TextAlign") = value
        End Set
    End Property

    ''' <summary>
    ''' The default converts to Color.Transparent, whose alpha is 0.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Transparent")> _
    Public Property frmMain_Label1_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_Label1_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_Label1_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Color.Transparent as well, so both of this key's background colours start with
    ''' alpha 0.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Transparent")> _
    Public Property frmMain_Label1_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_Label1_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_Label1_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" is parsed into BorderStyle.None by member name.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmMain_Label1_BorderStyle() As Global.System.Windows.Forms.BorderStyle
        Get
            Return CType(Me("frmMain_Label1_BorderStyle"), Global.System.Windows.Forms.BorderStyle)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.BorderStyle)
            Me("frmMain_Label1_BorderStyle") = value
        End Set
    End Property

    ''' <summary>
    ''' FontConverter reads "Arial, 38pt, style=Bold" as Arial, 38 points, bold. It is the largest
    ''' font default in this class; every other Font default is 8.25 points.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 38pt, style=Bold")> _
    Public Property frmMain_Label1_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmMain_Label1_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmMain_Label1_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmMain_Label1_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_Label1_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_Label1_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The default is the literal text in the attribute, returned as-is until the user saves
    ''' another value.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("myDoc3D")> _
    Public Property frmMain_Label1_Text() As String
        Get
            Return CType(Me("frmMain_Label1_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmMain_Label1_Text") = value
        End Set
    End Property

    ''' <summary>
    ''' Integer with default 45, parsed from the attribute string. It is stored as a plain number,
    ''' with no unit or bounds applied here.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("45")> _
    Public Property frmMain_Label1_Top() As Integer
        Get
            ' Unboxes the saved Integer, or the parsed default of 45 when nothing has been saved.
            Return CType(Me("frmMain_Label1_Top"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("frmMain_Label1_Top") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("460")> _
    Public Property frmMain_Label1_Left() As Integer
        Get
            Return CType(Me("frmMain_Label1_Left"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("frmMain_Label1_Left") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "MiddleCenter" converts to ContentAlignment.MiddleCenter.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("MiddleCenter")> _
    Public Property frmMain_Label2_TextAlign() As Global.System.Drawing.ContentAlignment
        Get
            Return CType(Me("frmMain_Label2_TextAlign"), Global.System.Drawing.ContentAlignment)
        End Get
        Set(ByVal value As Global.System.Drawing.ContentAlignment)
            Me("frmMain_Label2_TextAlign") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Transparent" default converts to Color.Transparent.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Transparent")> _
    Public Property frmMain_Label2_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_Label2_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_Label2_BackColor") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Transparent")> _
    Public Property frmMain_Label2_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_Label2_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_Label2_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" maps to BorderStyle.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmMain_Label2_BorderStyle() As Global.System.Windows.Forms.BorderStyle
        Get
            Return CType(Me("frmMain_Label2_BorderStyle"), Global.System.Windows.Forms.BorderStyle)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.BorderStyle)
            Me("frmMain_Label2_BorderStyle") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt, style=Bold")> _
    Public Property frmMain_Label2_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmMain_Label2_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmMain_Label2_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmMain_Label2_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_Label2_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_Label2_ForeColor") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmMain_Label2_Text() As String
        Get
            Return CType(Me("frmMain_Label2_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmMain_Label2_Text") = value
        End Set
    End Property

    ''' <summary>
    ''' This Integer has no default attribute, so until a value is saved the getter yields 0, since
    ''' CType turns Nothing into Integer's default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property frmMain_Label2_Top() As Integer
        Get
            Return CType(Me("frmMain_Label2_Top"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("frmMain_Label2_Top") = value
        End Set
    End Property

    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property frmMain_Label2_Left() As Integer
        Get
            Return CType(Me("frmMain_Label2_Left"), Integer)
        End Get
        Set(ByVal value As Integer)
            Me("frmMain_Label2_Left") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmMain_PictureBox1_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_PictureBox1_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_PictureBox1_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The default converts to Color.Transparent, with alpha 0.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Transparent")> _
    Public Property frmMain_PictureBox1_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_PictureBox1_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_PictureBox1_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" converts to BorderStyle.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmMain_PictureBox1_BorderStyle() As Global.System.Windows.Forms.BorderStyle
        Get
            Return CType(Me("frmMain_PictureBox1_BorderStyle"), Global.System.Windows.Forms.BorderStyle)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.BorderStyle)
            Me("frmMain_PictureBox1_BorderStyle") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmMain_PictureBox1_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_PictureBox1_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_PictureBox1_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The setting holds text, not an Image, and its default is empty.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmMain_PictureBox1_Image() As String
        Get
            Return CType(Me("frmMain_PictureBox1_Image"), String)
        End Get
        Set(ByVal value As String)
            Me("frmMain_PictureBox1_Image") = value
        End Set
    End Property

    ''' <summary>
    ''' The "CenterImage" default is parsed by member name into PictureBoxSizeMode.CenterImage.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("CenterImage")> _
    Public Property frmMain_PictureBox1_SizeMode() As Global.System.Windows.Forms.PictureBoxSizeMode
        Get
            Return CType(Me("frmMain_PictureBox1_SizeMode"), Global.System.Windows.Forms.PictureBoxSizeMode)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.PictureBoxSizeMode)
            Me("frmMain_PictureBox1_SizeMode") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmMain_fmPanel1_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_fmPanel1_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_fmPanel1_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Transparent" default converts to Color.Transparent.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Transparent")> _
    Public Property frmMain_fmPanel1_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_fmPanel1_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_fmPanel1_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' Text setting with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmMain_fmPanel1_BackgroundImage() As String
        Get
            Return CType(Me("frmMain_fmPanel1_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmMain_fmPanel1_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" converts to ImageLayout.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmMain_fmPanel1_BackgroundImageLayout() As Global.System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmMain_fmPanel1_BackgroundImageLayout"), Global.System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.ImageLayout)
            Me("frmMain_fmPanel1_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" converts to BorderStyle.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmMain_fmPanel1_BorderStyle() As Global.System.Windows.Forms.BorderStyle
        Get
            Return CType(Me("frmMain_fmPanel1_BorderStyle"), Global.System.Windows.Forms.BorderStyle)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.BorderStyle)
            Me("frmMain_fmPanel1_BorderStyle") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmMain_fmPanel1_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_fmPanel1_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_fmPanel1_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' "Navy" converts by known-colour name to Color.Navy. It is the only default in this class
    ''' that uses that colour.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Navy")> _
    Public Property frmMain_fmPanel2_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_fmPanel2_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_fmPanel2_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The default converts to Color.Transparent, with alpha 0.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Transparent")> _
    Public Property frmMain_fmPanel2_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_fmPanel2_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_fmPanel2_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' Text setting with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmMain_fmPanel2_BackgroundImage() As String
        Get
            Return CType(Me("frmMain_fmPanel2_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmMain_fmPanel2_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" maps to ImageLayout.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmMain_fmPanel2_BackgroundImageLayout() As Global.System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmMain_fmPanel2_BackgroundImageLayout"), Global.System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.ImageLayout)
            Me("frmMain_fmPanel2_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" maps to BorderStyle.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmMain_fmPanel2_BorderStyle() As Global.System.Windows.Forms.BorderStyle
        Get
            Return CType(Me("frmMain_fmPanel2_BorderStyle"), Global.System.Windows.Forms.BorderStyle)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.BorderStyle)
            Me("frmMain_fmPanel2_BorderStyle") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmMain_fmPanel2_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmMain_fmPanel2_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmMain_fmPanel2_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmSearchResult_frmSearchResult_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmSearchResult_frmSearchResult_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmSearchResult_frmSearchResult_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' There is no default attribute, so an unsaved read returns Color.Empty.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property frmSearchResult_frmSearchResult_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmSearchResult_frmSearchResult_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmSearchResult_frmSearchResult_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' Text setting with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmSearchResult_frmSearchResult_BackgroundImage() As String
        Get
            Return CType(Me("frmSearchResult_frmSearchResult_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmSearchResult_frmSearchResult_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" converts to ImageLayout.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmSearchResult_frmSearchResult_BackgroundImageLayout() As Global.System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmSearchResult_frmSearchResult_BackgroundImageLayout"), Global.System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.ImageLayout)
            Me("frmSearchResult_frmSearchResult_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' The default parses as Arial, 8.25 points, bold.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt, style=Bold")> _
    Public Property frmSearchResult_frmSearchResult_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmSearchResult_frmSearchResult_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmSearchResult_frmSearchResult_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmSearchResult_frmSearchResult_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmSearchResult_frmSearchResult_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmSearchResult_frmSearchResult_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' User-scoped text with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmSearchResult_frmSearchResult_Text() As String
        Get
            Return CType(Me("frmSearchResult_frmSearchResult_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmSearchResult_frmSearchResult_Text") = value
        End Set
    End Property

    ''' <summary>
    ''' The "White" default converts to Color.White.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("White")> _
    Public Property frmSearch_frmSearch_BackColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmSearch_frmSearch_BackColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmSearch_frmSearch_BackColor") = value
        End Set
    End Property

    ''' <summary>
    ''' There is no DefaultSettingValue, so this colour reads as Color.Empty until one is saved.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Property frmSearch_frmSearch_BackColor2() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmSearch_frmSearch_BackColor2"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmSearch_frmSearch_BackColor2") = value
        End Set
    End Property

    ''' <summary>
    ''' Text setting with an empty default.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmSearch_frmSearch_BackgroundImage() As String
        Get
            Return CType(Me("frmSearch_frmSearch_BackgroundImage"), String)
        End Get
        Set(ByVal value As String)
            Me("frmSearch_frmSearch_BackgroundImage") = value
        End Set
    End Property

    ''' <summary>
    ''' The default "None" converts to ImageLayout.None.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("None")> _
    Public Property frmSearch_frmSearch_BackgroundImageLayout() As Global.System.Windows.Forms.ImageLayout
        Get
            Return CType(Me("frmSearch_frmSearch_BackgroundImageLayout"), Global.System.Windows.Forms.ImageLayout)
        End Get
        Set(ByVal value As Global.System.Windows.Forms.ImageLayout)
            Me("frmSearch_frmSearch_BackgroundImageLayout") = value
        End Set
    End Property

    ''' <summary>
    ''' The default parses as Arial, 8.25 points, bold.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Arial, 8.25pt, style=Bold")> _
    Public Property frmSearch_frmSearch_Font() As Global.System.Drawing.Font
        Get
            Return CType(Me("frmSearch_frmSearch_Font"), Global.System.Drawing.Font)
        End Get
        Set(ByVal value As Global.System.Drawing.Font)
            Me("frmSearch_frmSearch_Font") = value
        End Set
    End Property

    ''' <summary>
    ''' The "Black" default converts to Color.Black.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("Black")> _
    Public Property frmSearch_frmSearch_ForeColor() As Global.System.Drawing.Color
        Get
            Return CType(Me("frmSearch_frmSearch_ForeColor"), Global.System.Drawing.Color)
        End Get
        Set(ByVal value As Global.System.Drawing.Color)
            Me("frmSearch_frmSearch_ForeColor") = value
        End Set
    End Property

    ''' <summary>
    ''' Text setting with an empty default. A saved value is kept per user.
    ''' </summary>
    <Global.System.Configuration.UserScopedSettingAttribute(), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Configuration.DefaultSettingValueAttribute("")> _
    Public Property frmSearch_frmSearch_Text() As String
        Get
            Return CType(Me("frmSearch_frmSearch_Text"), String)
        End Get
        Set(ByVal value As String)
            Me("frmSearch_frmSearch_Text") = value
        End Set
    End Property

    ' Proxy (key1 Xor key2 = 35): an object converted to the given type.
    Friend Shared Function ConvertToType(ByVal value As Object, ByVal targetType As Type, ByVal key1 As Integer, ByVal key2 As Integer) As Object
        ' Conversions.ChangeType applies Visual Basic's conversion rules, chosen at run time from
        ' the value and targetType. For example, the String "12" with targetType Integer gives 12.
        ' It throws InvalidCastException when no conversion between the two types exists.
        Return Microsoft.VisualBasic.CompilerServices.Conversions.ChangeType(value, targetType)
    End Function

    ' Proxy (key1 Xor key2 = 11): whether the dialog uses the current system look.
    Friend Shared Sub SetAutoUpgradeEnabled(ByVal dlg As OpenFileDialog, ByVal b As Boolean, ByVal key1 As Integer, ByVal key2 As Integer)
        ' The value is read when the dialog is shown, so it has to be set before ShowDialog to
        ' affect that showing.
        dlg.AutoUpgradeEnabled = b
    End Sub

    ' Proxy (key1 Xor key2 = 66): copies an array into another from an index.
    Friend Shared Sub CopyArrayTo(ByVal source As Array, ByVal dest As Array, ByVal index As Integer, ByVal key1 As Integer, ByVal key2 As Integer)
        ' Array.CopyTo writes every element of source into dest, starting at index. For example, a
        ' source of length 3 copied into a dest of length 5 at index 2 fills dest(2) to dest(4).
        ' Index 3 would need dest(5) and throws ArgumentException instead. Element types that
        ' cannot be stored in dest raise an exception as well.
        source.CopyTo(dest, index)
    End Sub

    ' The number of users a licence session is opened for (frmMlv). The licence library gives no
    ' user count, so a session is for one user.
    Public Shared Function getNbUtilisateurs(ByVal valQ As Projet2LibUtil.CValQ) As Integer
        Return 1
    End Function
End Class
