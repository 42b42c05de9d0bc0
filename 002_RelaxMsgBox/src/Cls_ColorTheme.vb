Option Explicit On
Option Strict On

Imports Relax_Textbox

''' <summary>
''' Holds the palette of one chosen theme as a set of colour properties. SetThemes applies part of
''' that palette to a control tree.
''' </summary>
Public Class Cls_ColorTheme

    ''' <summary>
    ''' SetColor fills this from UserColourCommandBackColor each time a theme is assigned, so a
    ''' value stored here lasts only until the next UserColourTheme assignment. Before any theme is
    ''' assigned it holds Color.Empty. SetThemes never reads it, so it reaches the screen only
    ''' through code that reads this property.
    ''' </summary>
    Public Property UserColourButtonBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourButtonBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourButtonBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' Computed once, inside SetColor, as ControlPaint.Dark of the command colour. Changing
    ''' UserColourCommandBackColor later does not recompute it, so this stop keeps darkening the old
    ''' command colour until a theme is assigned again or this property is set too.
    ''' </summary>
    Public Property UserColourButtonBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourButtonBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourButtonBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the label fore colour, not the text fore colour. Plain button captions therefore
    ''' follow UserColourLabelForeColor as it stood when the theme was last assigned.
    ''' </summary>
    Public Property UserColourButtonForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourButtonForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourButtonForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetColor gives Category, Menu and Tender the same three values, all seeded from the bold
    ''' pair. They are separate fields, so overriding one group leaves the other two as they were.
    ''' </summary>
    Public Property UserColourCategoryBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourCategoryBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourCategoryBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' Second stop of the category gradient, ControlPaint.Dark of the bold back colour, so the
    ''' category face runs from the bold colour to a darker shade of that same colour.
    ''' </summary>
    Public Property UserColourCategoryBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourCategoryBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourCategoryBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the bold fore colour, which each of the thirteen theme branches sets to white,
    ''' so category captions are white in every listed theme.
    ''' </summary>
    Public Property UserColourCategoryForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourCategoryForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourCategoryForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Seeded from the text focus back colour, so denomination keys take the same shade as a
    ''' focused Bp_TextBox in whichever theme is active.
    ''' </summary>
    Public Property UserColourDenomBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourDenomBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourDenomBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' Ends the denomination gradient at the command colour rather than at a darkened shade, so the
    ''' key blends from the focus tint into the button tint.
    ''' </summary>
    Public Property UserColourDenomBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourDenomBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourDenomBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the text focus fore colour, which each theme branch sets to black.
    ''' </summary>
    Public Property UserColourDenomForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourDenomForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourDenomForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Function keys start from the grid's fixed back colour, the same value SetThemes puts on
    ''' DataGridView column headers, so the keys match the column header strip.
    ''' </summary>
    Public Property UserColourFunctionBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourFunctionBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourFunctionBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' ControlPaint.Dark of the fixed grid colour; the ticket header gets the identical second
    ''' stop.
    ''' </summary>
    Public Property UserColourFunctionBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourFunctionBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourFunctionBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from GridForeFixedColor. In Indian_Blue that value is a Windows system colour
    ''' reference, so function key captions there follow the Windows scheme instead of a fixed
    ''' colour.
    ''' </summary>
    Public Property UserColourFunctionForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourFunctionForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourFunctionForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Number keys start from the text back colour. In Misc that value is a system colour
    ''' reference, so in that theme the key pad's first stop follows the Windows scheme.
    ''' </summary>
    Public Property UserColourKeyNumBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourKeyNumBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourKeyNumBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' Ends at the command colour with no darkening, the same second stop used for sub-menu, stew,
    ''' kitchen note and denomination buttons.
    ''' </summary>
    Public Property UserColourKeyNumBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourKeyNumBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourKeyNumBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the text fore colour, so number key digits match the text colour SetThemes gives
    ''' text boxes. In Misc this too is a system colour reference.
    ''' </summary>
    Public Property UserColourKeyNumForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourKeyNumForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourKeyNumForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Starts from the check box back colour. In every branch except Indian_Blue that equals the
    ''' form back colour, so kitchen note buttons begin in the form tint.
    ''' </summary>
    Public Property UserColourKitchenNoteBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourKitchenNoteBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourKitchenNoteBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' Second stop is the command colour, as for sub-menus, number keys and stew buttons.
    ''' </summary>
    Public Property UserColourKitchenNoteBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourKitchenNoteBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourKitchenNoteBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the check box fore colour, which each theme branch sets to black.
    ''' </summary>
    Public Property UserColourKitchenNoteForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourKitchenNoteForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourKitchenNoteForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Menu buttons receive exactly the category and tender values, so telling these groups apart
    ''' on screen needs an override of one group after the theme has been assigned.
    ''' </summary>
    Public Property UserColourMenuBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourMenuBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourMenuBackColor1 = value
        End Set
    End Property

    ''' <summary>
    ''' ControlPaint.Dark of the bold back colour, evaluated once per theme assignment and not again
    ''' when UserColourBoldBackColor changes.
    ''' </summary>
    Public Property UserColourMenuBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourMenuBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourMenuBackColor2 = value
        End Set
    End Property

    Public Property UserColourMenuForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourMenuForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourMenuForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Stew buttons start from whatever GridAlternateRow2Color holds when the theme branch ends. In
    ''' every branch but Indian_Blue and Misc that value equals the form back colour.
    ''' </summary>
    Public Property UserColourStewBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourStewBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourStewBackColor1 = value
        End Set
    End Property

    Public Property UserColourStewBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourStewBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourStewBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Copied from the label fore colour, like plain buttons and sub-menus, so all three share
    ''' caption colour.
    ''' </summary>
    Public Property UserColourStewForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourStewForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourStewForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Sub-menus run from the form back colour to the command colour. Both stops are plain palette
    ''' entries with no ControlPaint.Dark step, unlike menus and categories.
    ''' </summary>
    Public Property UserColourSubMenuBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourSubMenuBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourSubMenuBackColor1 = value
        End Set
    End Property

    Public Property UserColourSubMenuBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourSubMenuBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourSubMenuBackColor2 = value
        End Set
    End Property

    Public Property UserColourSubMenuForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourSubMenuForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourSubMenuForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The table state colours are constants written after the theme branches, so every theme
    ''' assigns the same values and a theme change resets any override made here. Free tables run
    ''' from (144, 238, 144) to the darker (60, 179, 113) with black text.
    ''' </summary>
    Public Property UserColourTableAvailBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourTableAvailBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTableAvailBackColor1 = value
        End Set
    End Property

    Public Property UserColourTableAvailBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourTableAvailBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTableAvailBackColor2 = value
        End Set
    End Property

    Public Property UserColourTableAvailForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTableAvailForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTableAvailForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Occupied tables run from (240, 90, 90) to (178, 34, 34) with white text; like the other
    ''' table states these do not depend on the chosen theme.
    ''' </summary>
    Public Property UserColourTableOcuBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourTableOcuBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTableOcuBackColor1 = value
        End Set
    End Property

    Public Property UserColourTableOcuBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourTableOcuBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTableOcuBackColor2 = value
        End Set
    End Property

    Public Property UserColourTableOcuForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTableOcuForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTableOcuForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Tables awaiting payment run from (255, 200, 100) to (255, 140, 0) with black text.
    ''' </summary>
    Public Property UserColourTablePaymBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourTablePaymBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTablePaymBackColor1 = value
        End Set
    End Property

    Public Property UserColourTablePaymBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourTablePaymBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTablePaymBackColor2 = value
        End Set
    End Property

    Public Property UserColourTablePaymForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTablePaymForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTablePaymForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Tender buttons share the bold-based trio with menus and categories, so by default all three
    ''' groups look alike.
    ''' </summary>
    Public Property UserColourTenderBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourTenderBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTenderBackColor1 = value
        End Set
    End Property

    Public Property UserColourTenderBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourTenderBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTenderBackColor2 = value
        End Set
    End Property

    Public Property UserColourTenderForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTenderForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTenderForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The ticket header takes the same three values as the function keys, all drawn from the fixed
    ''' grid colours.
    ''' </summary>
    Public Property UserColourTicketTopBackColor1() As System.Drawing.Color
        Get
            Return Prop_UserColourTicketTopBackColor1
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTicketTopBackColor1 = value
        End Set
    End Property

    Public Property UserColourTicketTopBackColor2() As System.Drawing.Color
        Get
            Return Prop_UserColourTicketTopBackColor2
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTicketTopBackColor2 = value
        End Set
    End Property

    ''' <summary>
    ''' Greeny, Chrome and Misc set GridForeFixedColor to black, so ticket header text is black
    ''' there; the other themes use white, apart from Indian_Blue, whose value is a system colour
    ''' reference.
    ''' </summary>
    Public Property UserColourTicketTopForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTicketTopForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTicketTopForeColor = value
        End Set
    End Property

#Region " Theme "
    ''' <summary>
    ''' Members are numbered 0 to 12 in declaration order. Reordering or inserting members changes
    ''' the number behind each name.
    ''' </summary>
    Public Enum Color_Theme
        Indian_Blue
        ''' <summary>
        ''' Greeny = 1. From here through Burgundy = 8 the palettes are written as FromWin32
        ''' integers rather than RGB triples, with only the text focus pair given through
        ''' Color.FromArgb.
        ''' </summary>
        Greeny
        Chockie
        Chrome
        Dove_Grey
        Cherry
        Baggy_Green
        Khaki
        Burgundy
        ''' <summary>
        ''' Misc = 9. Its branch mixes Windows system colour references with fixed values.
        ''' </summary>
        Misc
        ''' <summary>
        ''' Normal = 10. With Option_3 = 11 and Pink = 12 it writes every colour through
        ''' Color.FromArgb triples.
        ''' </summary>
        Normal
        Option_3
        ''' <summary>
        ''' Pink = 12, the last member. Any larger integer cast to Color_Theme, such as 13, matches
        ''' no branch in SetColor.
        ''' </summary>
        Pink

    End Enum

    ''' <summary>
    ''' Holds Indian_Blue by default because that member is 0. The colour fields still stay
    ''' Color.Empty until UserColourTheme is assigned, so the default theme alone does not fill the
    ''' palette.
    ''' </summary>
    Private Prop_UserColourTheme As Color_Theme

    ''' <summary>
    ''' Painted by SetThemes on the control passed in and on every container it descends into.
    ''' SetColor also uses it as the first sub-menu gradient stop.
    ''' </summary>
    Private Prop_UserColourBackColor As System.Drawing.Color
    ''' <summary>
    ''' Given to every Button when Apply_Button is True. SetColor uses it as the second stop of most
    ''' POS gradients, and ControlPaint.Dark of it ends the plain button gradient.
    ''' </summary>
    Private Prop_UserColourCommandBackColor As System.Drawing.Color

    ''' <summary>
    ''' Applied to TextBox and ComboBox back colours and handed to Bp_TextBox.TextBackColor;
    ''' SetColor also copies it into the number key gradient.
    ''' </summary>
    Private Prop_UserColourTextBackColor As System.Drawing.Color
    Private Prop_UserColourTextForeColor As System.Drawing.Color
    ''' <summary>
    ''' Reaches the screen only through Bp_TextBox and the denomination key palette; a plain TextBox
    ''' or ComboBox never receives it from SetThemes.
    ''' </summary>
    Private Prop_UserColourTextFocusBackColor As System.Drawing.Color
    Private Prop_UserColourTextFocusForeColor As System.Drawing.Color

    ''' <summary>
    ''' Within this class it is read only by SetColor, which copies the check box pair into the
    ''' kitchen note palette.
    ''' </summary>
    Private Prop_UserColourCheckBoxBackColor As System.Drawing.Color
    Private Prop_UserColourCheckBoxForeColor As System.Drawing.Color

    Private Prop_UserColourOptionButtonBackColor As System.Drawing.Color
    Private Prop_UserColourOptionButtonForeColor As System.Drawing.Color

    Private Prop_UserColourListViewBackColor As System.Drawing.Color
    Private Prop_UserColourListViewForeColor As System.Drawing.Color

    ''' <summary>
    ''' SetThemes uses the label pair for DataGridView row headers, both normal and selected, rather
    ''' than for Label controls.
    ''' </summary>
    Private Prop_UserColourLabelBackColor As System.Drawing.Color
    Private Prop_UserColourLabelForeColor As System.Drawing.Color

    ''' <summary>
    ''' Within this class it is read only by SetColor, which turns the bold pair into the menu,
    ''' category and tender gradients.
    ''' </summary>
    Private Prop_UserColourBoldBackColor As System.Drawing.Color
    Private Prop_UserColourBoldForeColor As System.Drawing.Color

    Private Prop_UserColourListBackColor As System.Drawing.Color
    Private Prop_UserColourListForeColor As System.Drawing.Color

    Private Prop_UserColourGridBackColor As System.Drawing.Color
    ''' <summary>
    ''' The one grid back colour SetThemes puts on the grid object itself, through
    ''' DataGridView.BackgroundColor.
    ''' </summary>
    Private Prop_UserColourGridBackGroundColor As System.Drawing.Color
    ''' <summary>
    ''' Used twice: as the column header back colour in SetThemes, and as the seed of the function
    ''' key and ticket header gradients in SetColor.
    ''' </summary>
    Private Prop_UserColourGridBackFixedColor As System.Drawing.Color
    ''' <summary>
    ''' Becomes RowsDefaultCellStyle.SelectionBackColor on each DataGridView that SetThemes reaches.
    ''' </summary>
    Private Prop_UserColourGridBackSelectColor As System.Drawing.Color
    Private Prop_UserColourGridForeColor As System.Drawing.Color
    ''' <summary>
    ''' Column header text in SetThemes and the caption colour of function keys and the ticket
    ''' header.
    ''' </summary>
    Private Prop_UserColourGridForeFixedColor As System.Drawing.Color
    Private Prop_UserColourGridForeSelectColor As System.Drawing.Color
    ''' <summary>
    ''' Becomes DataGridView.GridColor, the colour of the cell borders.
    ''' </summary>
    Private Prop_UserColourGridLineColor As System.Drawing.Color
    Private Prop_UserColourGridLineFixedColor As System.Drawing.Color
    Private Prop_UserColourGridAlternateRow1Color As System.Drawing.Color
    ''' <summary>
    ''' SetColor reads this one to start the stew gradient.
    ''' </summary>
    Private Prop_UserColourGridAlternateRow2Color As System.Drawing.Color
    Private Prop_UserColourGridInvBackFixedColor As System.Drawing.Color
    Private Prop_UserColourGridInvForeFixedColor As System.Drawing.Color

    Private Prop_UserColourStatusBarBackColor As System.Drawing.Color
    Private Prop_UserColourStatusBarForeColor As System.Drawing.Color

    ' Touch-screen POS palettes: each kind of button is drawn as a gradient from BackColor1 to
    ' BackColor2 with ForeColor text.
    Private Prop_UserColourButtonBackColor1 As System.Drawing.Color
    Private Prop_UserColourButtonBackColor2 As System.Drawing.Color
    Private Prop_UserColourButtonForeColor As System.Drawing.Color
    Private Prop_UserColourCategoryBackColor1 As System.Drawing.Color
    Private Prop_UserColourCategoryBackColor2 As System.Drawing.Color
    Private Prop_UserColourCategoryForeColor As System.Drawing.Color
    Private Prop_UserColourDenomBackColor1 As System.Drawing.Color
    Private Prop_UserColourDenomBackColor2 As System.Drawing.Color
    Private Prop_UserColourDenomForeColor As System.Drawing.Color
    Private Prop_UserColourFunctionBackColor1 As System.Drawing.Color
    Private Prop_UserColourFunctionBackColor2 As System.Drawing.Color
    Private Prop_UserColourFunctionForeColor As System.Drawing.Color
    Private Prop_UserColourKeyNumBackColor1 As System.Drawing.Color
    Private Prop_UserColourKeyNumBackColor2 As System.Drawing.Color
    Private Prop_UserColourKeyNumForeColor As System.Drawing.Color
    Private Prop_UserColourKitchenNoteBackColor1 As System.Drawing.Color
    Private Prop_UserColourKitchenNoteBackColor2 As System.Drawing.Color
    Private Prop_UserColourKitchenNoteForeColor As System.Drawing.Color
    Private Prop_UserColourMenuBackColor1 As System.Drawing.Color
    Private Prop_UserColourMenuBackColor2 As System.Drawing.Color
    Private Prop_UserColourMenuForeColor As System.Drawing.Color
    Private Prop_UserColourStewBackColor1 As System.Drawing.Color
    Private Prop_UserColourStewBackColor2 As System.Drawing.Color
    Private Prop_UserColourStewForeColor As System.Drawing.Color
    Private Prop_UserColourSubMenuBackColor1 As System.Drawing.Color
    Private Prop_UserColourSubMenuBackColor2 As System.Drawing.Color
    Private Prop_UserColourSubMenuForeColor As System.Drawing.Color
    Private Prop_UserColourTableAvailBackColor1 As System.Drawing.Color
    Private Prop_UserColourTableAvailBackColor2 As System.Drawing.Color
    Private Prop_UserColourTableAvailForeColor As System.Drawing.Color
    Private Prop_UserColourTableOcuBackColor1 As System.Drawing.Color
    Private Prop_UserColourTableOcuBackColor2 As System.Drawing.Color
    Private Prop_UserColourTableOcuForeColor As System.Drawing.Color
    Private Prop_UserColourTablePaymBackColor1 As System.Drawing.Color
    Private Prop_UserColourTablePaymBackColor2 As System.Drawing.Color
    Private Prop_UserColourTablePaymForeColor As System.Drawing.Color
    Private Prop_UserColourTenderBackColor1 As System.Drawing.Color
    Private Prop_UserColourTenderBackColor2 As System.Drawing.Color
    Private Prop_UserColourTenderForeColor As System.Drawing.Color
    Private Prop_UserColourTicketTopBackColor1 As System.Drawing.Color
    Private Prop_UserColourTicketTopBackColor2 As System.Drawing.Color
    Private Prop_UserColourTicketTopForeColor As System.Drawing.Color

    ''' <summary>
    ''' Setting the theme runs SetColor, which overwrites every palette colour it assigns. A colour
    ''' changed through its own property before this is lost. Pick the theme first and override
    ''' single colours afterwards. Reassigning the same theme also wipes such overrides. Nothing on
    ''' screen changes until SetThemes runs again.
    ''' </summary>
    Public Property UserColourTheme() As Color_Theme
        Get
            ' Returns the stored value as it is, including a value outside the thirteen members
            ' that no SetColor branch handles.
            Return Prop_UserColourTheme
        End Get
        Set(ByVal value As Color_Theme)
            ' The field is written before SetColor runs because SetColor branches on the field,
            ' not on value. In the other order it would rebuild the palette of the previous theme.
            Prop_UserColourTheme = value
            SetColor()
        End Set
    End Property

    ''' <summary>
    ''' Setting a single colour only stores it; nothing on screen changes until SetThemes is called
    ''' again. The same holds for every colour property below.
    ''' </summary>
    Public Property UserColourBackColor() As System.Drawing.Color
        Get
            ' Read by SetThemes on every call, once for the passed control and once for each
            ' container the recursion enters.
            Return Prop_UserColourBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes reads this through the property for every Button. Changing it and calling
    ''' SetThemes again recolours buttons but leaves the POS gradients seeded from the old value.
    ''' </summary>
    Public Property UserColourCommandBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourCommandBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourCommandBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Read by SetThemes for TextBox and ComboBox back colours and again for
    ''' Bp_TextBox.TextBackColor.
    ''' </summary>
    Public Property UserColourTextBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTextBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTextBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Read by SetThemes for TextBox and ComboBox fore colours and for Bp_TextBox.TextForeColor.
    ''' </summary>
    Public Property UserColourTextForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTextForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTextForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Only Bp_TextBox controls receive this from SetThemes; changing it also leaves the
    ''' denomination palette at its old value until the next theme assignment.
    ''' </summary>
    Public Property UserColourTextFocusBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTextFocusBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTextFocusBackColor = value
        End Set
    End Property

    Public Property UserColourTextFocusForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourTextFocusForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourTextFocusForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Changing it later does not reach the kitchen note palette, which was copied from the value
    ''' held at the last theme assignment.
    ''' </summary>
    Public Property UserColourCheckBoxBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourCheckBoxBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourCheckBoxBackColor = value
        End Set
    End Property

    Public Property UserColourCheckBoxForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourCheckBoxForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourCheckBoxForeColor = value
        End Set
    End Property

    Public Property UserColourOptionButtonBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourOptionButtonBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourOptionButtonBackColor = value
        End Set
    End Property

    Public Property UserColourOptionButtonForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourOptionButtonForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourOptionButtonForeColor = value
        End Set
    End Property

    Public Property UserColourListViewBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourListViewBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourListViewBackColor = value
        End Set
    End Property

    Public Property UserColourListViewForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourListViewForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourListViewForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes sends this to DataGridView row header cells as both the normal and the selection
    ''' back colour.
    ''' </summary>
    Public Property UserColourLabelBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourLabelBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourLabelBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Besides row header text, the value held at theme assignment became the caption colour of
    ''' plain, sub-menu and stew buttons.
    ''' </summary>
    Public Property UserColourLabelForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourLabelForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourLabelForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this does not update the menu, category or tender gradients; they were copied from
    ''' the old value when the theme was assigned.
    ''' </summary>
    Public Property UserColourBoldBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourBoldBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourBoldBackColor = value
        End Set
    End Property

    Public Property UserColourBoldForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourBoldForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourBoldForeColor = value
        End Set
    End Property

    Public Property UserColourListBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourListBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourListBackColor = value
        End Set
    End Property

    Public Property UserColourListForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourListForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourListForeColor = value
        End Set
    End Property

    Public Property UserColourGridBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridBackColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes applies this as DataGridView.BackgroundColor.
    ''' </summary>
    Public Property UserColourGridBackGroundColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridBackGroundColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridBackGroundColor = value
        End Set
    End Property

    Public Property UserColourGridBackFixedColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridBackFixedColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridBackFixedColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes applies this as the selection back colour of grid rows, through
    ''' RowsDefaultCellStyle.
    ''' </summary>
    Public Property UserColourGridBackSelectColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridBackSelectColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridBackSelectColor = value
        End Set
    End Property

    Public Property UserColourGridForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Column header text colour in SetThemes, and the source SetColor used for function key and
    ''' ticket header captions.
    ''' </summary>
    Public Property UserColourGridForeFixedColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridForeFixedColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridForeFixedColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes applies this as the selected row text colour, through RowsDefaultCellStyle.
    ''' </summary>
    Public Property UserColourGridForeSelectColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridForeSelectColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridForeSelectColor = value
        End Set
    End Property

    ''' <summary>
    ''' SetThemes applies this as DataGridView.GridColor.
    ''' </summary>
    Public Property UserColourGridLineColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridLineColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridLineColor = value
        End Set
    End Property

    Public Property UserColourGridLineFixedColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridLineFixedColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridLineFixedColor = value
        End Set
    End Property

    Public Property UserColourGridAlternateRow1Color() As System.Drawing.Color
        Get
            Return Prop_UserColourGridAlternateRow1Color
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridAlternateRow1Color = value
        End Set
    End Property

    ''' <summary>
    ''' SetColor copies the value held here when a branch ends into the first stew gradient stop; a
    ''' later change through this property does not update it.
    ''' </summary>
    Public Property UserColourGridAlternateRow2Color() As System.Drawing.Color
        Get
            Return Prop_UserColourGridAlternateRow2Color
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridAlternateRow2Color = value
        End Set
    End Property

    Public Property UserColourGridInvBackFixedColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridInvBackFixedColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridInvBackFixedColor = value
        End Set
    End Property

    Public Property UserColourGridInvForeFixedColor() As System.Drawing.Color
        Get
            Return Prop_UserColourGridInvForeFixedColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourGridInvForeFixedColor = value
        End Set
    End Property

    Public Property UserColourStatusBarBackColor() As System.Drawing.Color
        Get
            Return Prop_UserColourStatusBarBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourStatusBarBackColor = value
        End Set
    End Property

    Public Property UserColourStatusBarForeColor() As System.Drawing.Color
        Get
            Return Prop_UserColourStatusBarForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Prop_UserColourStatusBarForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Only one branch runs. A Color_Theme value outside the thirteen members, for example CType(42,
    ''' Color_Theme), matches none and leaves every theme colour as it was; the POS palettes after
    ''' the branches are then drawn again from those colours. No branch assigns the
    ''' InvBackFixed, InvForeFixed or status bar pairs. They keep whatever value they had, which is
    ''' Color.Empty if they were never set.
    ''' </summary>
    Private Sub SetColor()

        '------------------------------------------------------ 
        If Prop_UserColourTheme = Color_Theme.Indian_Blue Then
            ' The four-argument form with alpha 255 gives the same opaque colour as the
            ' three-argument calls used elsewhere. The three-argument FromArgb always sets alpha
            ' to 255.
            Prop_UserColourBackColor = Color.FromArgb(255, 198, 226, 255)
            ' Indian_Blue writes its palette as RGB triples through Color.FromArgb, while the
            ' branches from Greeny to Misc use FromWin32 integers.
            Prop_UserColourCommandBackColor = Color.FromArgb(155, 205, 255)

            ' White back colour with black text. These triples give the same colours as
            ' FromWin32(16777215) and FromWin32(0) in later branches, because equal channels read
            ' the same in either byte order.
            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(136, 196, 255)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            ' Check boxes, option buttons, list views, labels and lists share (170, 213, 255), a
            ' shade distinct from the form's (198, 226, 255); here, unlike the later themes, these
            ' controls do not repeat the form colour.
            Prop_UserColourCheckBoxBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourOptionButtonBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourListViewBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourLabelBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)

            ' Bold pair (36, 146, 255) with white text, which SetColor later turns into the menu,
            ' category and tender gradients.
            Prop_UserColourBoldBackColor = Color.FromArgb(36, 146, 255)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)

            Prop_UserColourListBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourGridBackFixedColor = Color.FromArgb(85, 170, 255)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(0, 49, 98)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(170, 213, 255)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(170, 213, 255)

            ' FromWin32 reads the integer as 0x00BBGGRR, with red in the low byte. That is the
            ' reverse of the usual hex colour order: 255 (0x0000FF) gives pure red and 16711680
            ' (0xFF0000) gives pure blue. The resulting colour is opaque.
            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(16709101)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11501372)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(8277795)
            ' ColorTranslator reads a negative value with top byte 0x80 as a Windows system colour
            ' index, not as RGB. This colour therefore follows the user's Windows colour scheme
            ' instead of staying fixed.
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            ' Grid lines repeat the form back colour, (198, 226, 255), the same value given to
            ' UserColourBackColor at the top of this branch.
            Prop_UserColourGridLineColor = Color.FromArgb(198, 226, 255)
            ' Alternate rows pair white with a light tint, and the stew gradient starts from the
            ' tint.
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(170, 213, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(223, 240, 255)
            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Greeny Then
            ' From this theme on, every palette reuses its BackColor value for check boxes, option
            ' buttons, list views, labels, lists, grid cells, grid lines and AlternateRow2. Its
            ' BoldBackColor value is reused for the grid selection. Changing a theme's base tint
            ' means changing every copy in its branch.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(13888202)

            ' 16777215 is 0xFFFFFF, so it is white under either byte order; 0 is black likewise.
            ' The same two values appear through every FromWin32 branch.
            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            ' Every theme except Indian_Blue uses this same focus colour, so a focused text box
            ' looks the same across those themes.
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(8175968)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            ' Fixed grid colour for this theme: column header back colour in SetThemes and the
            ' start of the function key and ticket header gradients.
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11064982)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(8175968)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(0)
            ' Greeny and Chrome are the only branches that set GridForeSelectColor to black; the
            ' others use white or, in Misc, a different fixed value.
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(15661034)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15661034)
            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Chockie Then
            ' Same layout as Greeny, except that column header and selected row text are white
            ' (16777215) rather than black.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(14015207)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(8622263)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            ' Seeds the function key and ticket header gradients as well as column headers.
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11384272)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(8622263)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            ' White column header text here also becomes the caption colour of function keys and
            ' the ticket header in this theme.
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(15725046)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15725046)
            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Chrome Then
            ' Same layout as Greeny, including black column header text and black selected row
            ' text.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(14871015)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(11058615)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(12964815)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(11058615)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            ' Black fixed text, as in Greeny and Misc, so function keys and the ticket header get
            ' black captions in this theme.
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(16054262)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(16054262)
            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Dove_Grey Then
            ' Same layout as Chockie, with white column header and selected row text; only the
            ' base, command, bold and fixed grid colours differ.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(14209223)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(9073241)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            ' Column header colour for this theme, paired with the white fixed text two lines
            ' below.
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11706769)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(9073241)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(15789545)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15789545)
            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Cherry Then
            ' Same layout as Chockie; again only the base, command, bold and fixed grid colours
            ' change.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(13290219)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            ' Check box colour equals the form colour, so in this theme the kitchen note gradient
            ' starts in the form tint.
            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)


            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(9737429)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11513824)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(9737429)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(15000820)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15000820)
            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Baggy_Green Then
            ' Same layout as Chockie, with its own base, command, bold and fixed grid colours.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(10922907)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)


            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(4937269)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            ' Fixed grid colour for this theme, the start of the function key and ticket header
            ' gradients.
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(7897448)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(4937269)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(13817292)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(13817292)

            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Khaki Then
            ' Same layout as Chockie, with its own base, command, bold and fixed grid colours.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(13228258)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(9547971)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            ' Fixed grid colour for column headers in this theme; white fixed text follows.
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(11388114)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(9547971)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(14937072)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(14937072)

            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Burgundy Then
            ' Same layout as Chockie, with its own base, command, bold and fixed grid colours.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(10724045)

            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(4539289)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            ' Column header colour and the seed of the function key and ticket header gradients
            ' for this theme.
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(7631539)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(4539289)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(13684965)
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(16777215)
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(13684965)

            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Misc Then

            ' Misc does not follow that pattern. Grid cells, grid text and AlternateRow1 come from
            ' system colours, and the grid selection differs from BoldBackColor. Here
            ' GridBackGroundColor, not GridBackColor, repeats the form back colour.
            Prop_UserColourBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourCommandBackColor = System.Drawing.ColorTranslator.FromWin32(12632256)

            ' Both values are system colour references (top byte 0x80). Text boxes in this theme
            ' take their colours from the Windows scheme, while the focus colours below stay
            ' fixed.
            Prop_UserColourTextBackColor = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            Prop_UserColourTextForeColor = System.Drawing.ColorTranslator.FromWin32(-2147483640)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourCheckBoxForeColor = System.Drawing.ColorTranslator.FromWin32(0)


            Prop_UserColourOptionButtonBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourOptionButtonForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourListViewBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourListViewForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourLabelBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourLabelForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            Prop_UserColourBoldBackColor = System.Drawing.ColorTranslator.FromWin32(128)
            Prop_UserColourBoldForeColor = System.Drawing.ColorTranslator.FromWin32(16777215)

            Prop_UserColourListBackColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            Prop_UserColourListForeColor = System.Drawing.ColorTranslator.FromWin32(0)

            ' Same system colour reference as TextBackColor above. It changes with the Windows
            ' scheme, not with this palette.
            Prop_UserColourGridBackColor = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            Prop_UserColourGridBackGroundColor = System.Drawing.ColorTranslator.FromWin32(14737632)
            ' Column header colour. With GridForeFixedColor set to 0 below, column headers,
            ' function keys and the ticket header carry black text in this theme.
            Prop_UserColourGridBackFixedColor = System.Drawing.ColorTranslator.FromWin32(49344)
            Prop_UserColourGridBackSelectColor = System.Drawing.ColorTranslator.FromWin32(100)
            Prop_UserColourGridForeColor = System.Drawing.ColorTranslator.FromWin32(-2147483640)
            Prop_UserColourGridForeFixedColor = System.Drawing.ColorTranslator.FromWin32(0)
            Prop_UserColourGridForeSelectColor = System.Drawing.ColorTranslator.FromWin32(16777210)
            ' -1 has top byte 0xFF, not 0x80, so it is not read as a system colour reference; only
            ' its low three bytes give the colour.
            Prop_UserColourGridLineColor = System.Drawing.ColorTranslator.FromWin32(-1)
            ' The fixed line colour repeats the command colour, 12632256, assigned at the top of
            ' this branch.
            Prop_UserColourGridLineFixedColor = System.Drawing.ColorTranslator.FromWin32(12632256)
            ' AlternateRow1 uses the same system reference as GridBackColor and TextBackColor,
            ' while AlternateRow2 below is a fixed value, so the two alternating tints come from
            ' different sources.
            Prop_UserColourGridAlternateRow1Color = System.Drawing.ColorTranslator.FromWin32(-2147483634)
            ' Differs from the form back colour, so stew buttons in this theme start from their
            ' own tint rather than the form's.
            Prop_UserColourGridAlternateRow2Color = System.Drawing.ColorTranslator.FromWin32(15465215)
            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Normal Then
            ' Normal is the program's default theme (ModCommon.Def_MyColour): a slate grey-blue. It and
            ' the two themes after it follow the Greeny pattern described above.
            Prop_UserColourBackColor = Color.FromArgb(236, 240, 245)
            ' Command colour (200, 210, 225), a step darker than the (236, 240, 245) base, used
            ' for buttons and as the end stop of most POS gradients.
            Prop_UserColourCommandBackColor = Color.FromArgb(200, 210, 225)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = Color.FromArgb(236, 240, 245)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourOptionButtonBackColor = Color.FromArgb(236, 240, 245)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourListViewBackColor = Color.FromArgb(236, 240, 245)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourLabelBackColor = Color.FromArgb(236, 240, 245)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)

            ' Bold (52, 73, 94) with white text; GridBackSelectColor below uses the same triple.
            Prop_UserColourBoldBackColor = Color.FromArgb(52, 73, 94)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)

            Prop_UserColourListBackColor = Color.FromArgb(236, 240, 245)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(236, 240, 245)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Fixed grid colour (120, 144, 170) with white fixed text; it seeds the function key
            ' and ticket header gradients.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(120, 144, 170)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(52, 73, 94)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(236, 240, 245)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(236, 240, 245)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(236, 240, 245)

            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Option_3 Then
            ' Same layout as Normal with a different base (224, 242, 241), command (178, 223,
            ' 219), bold (0, 121, 107) and fixed grid (77, 182, 172) colour.
            Prop_UserColourBackColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourCommandBackColor = Color.FromArgb(178, 223, 219)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourOptionButtonBackColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourListViewBackColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourLabelBackColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourBoldBackColor = Color.FromArgb(0, 121, 107)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)

            Prop_UserColourListBackColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Column header and function key colour for this theme.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(77, 182, 172)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(0, 121, 107)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(224, 242, 241)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(224, 242, 241)

            '------------------------------------------------------ 
        ElseIf Prop_UserColourTheme = Color_Theme.Pink Then
            ' Same layout as Normal with base (252, 228, 236), command (248, 187, 208), bold (194,
            ' 24, 91) and fixed grid (240, 98, 146) colour.
            Prop_UserColourBackColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourCommandBackColor = Color.FromArgb(248, 187, 208)

            Prop_UserColourTextBackColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourTextForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourTextFocusBackColor = Color.FromArgb(146, 218, 170)
            Prop_UserColourTextFocusForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourCheckBoxBackColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourCheckBoxForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourOptionButtonBackColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourOptionButtonForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourListViewBackColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourListViewForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourLabelBackColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourLabelForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourBoldBackColor = Color.FromArgb(194, 24, 91)
            Prop_UserColourBoldForeColor = Color.FromArgb(255, 255, 255)

            Prop_UserColourListBackColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourListForeColor = Color.FromArgb(0, 0, 0)

            Prop_UserColourGridBackColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourGridBackGroundColor = Color.FromArgb(255, 255, 255)
            ' Column header and function key colour for this theme.
            Prop_UserColourGridBackFixedColor = Color.FromArgb(240, 98, 146)
            Prop_UserColourGridBackSelectColor = Color.FromArgb(194, 24, 91)
            Prop_UserColourGridForeColor = Color.FromArgb(0, 0, 0)
            Prop_UserColourGridForeFixedColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridForeSelectColor = Color.FromArgb(255, 255, 255)
            Prop_UserColourGridLineColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourGridLineFixedColor = Color.FromArgb(252, 228, 236)
            Prop_UserColourGridAlternateRow1Color = Color.FromArgb(255, 255, 255)
            ' Last branch. The POS palettes below are computed from whichever branch ran, or from
            ' the fields' existing values when none did.
            Prop_UserColourGridAlternateRow2Color = Color.FromArgb(252, 228, 236)

        End If

        ' Touch-screen POS palettes. Every theme draws them from its own palette above: menus,
        ' categories and tenders from the bold colour, sub-menus, number keys and plain buttons
        ' from the command colour, function keys and the ticket header from the fixed grid
        ' colour. Table states keep one meaning in every theme: green free, red occupied, orange
        ' printed and waiting for payment.
        Prop_UserColourMenuBackColor1 = Prop_UserColourBoldBackColor
        ' ControlPaint.Dark returns a darker colour derived from its argument, so this gradient
        ' runs from the bold colour to a shade of it. The result is fixed at this moment and does
        ' not follow later property changes.
        Prop_UserColourMenuBackColor2 = ControlPaint.Dark(Prop_UserColourBoldBackColor)
        Prop_UserColourMenuForeColor = Prop_UserColourBoldForeColor
        Prop_UserColourCategoryBackColor1 = Prop_UserColourBoldBackColor
        Prop_UserColourCategoryBackColor2 = ControlPaint.Dark(Prop_UserColourBoldBackColor)
        Prop_UserColourCategoryForeColor = Prop_UserColourBoldForeColor
        Prop_UserColourTenderBackColor1 = Prop_UserColourBoldBackColor
        Prop_UserColourTenderBackColor2 = ControlPaint.Dark(Prop_UserColourBoldBackColor)
        Prop_UserColourTenderForeColor = Prop_UserColourBoldForeColor

        ' These read the fields directly. After a matched theme they therefore use that theme's
        ' values. After an unmatched value they use whatever the fields already held, including
        ' overrides set through the single colour properties.
        Prop_UserColourSubMenuBackColor1 = Prop_UserColourBackColor
        Prop_UserColourSubMenuBackColor2 = Prop_UserColourCommandBackColor
        Prop_UserColourSubMenuForeColor = Prop_UserColourLabelForeColor
        ' Number keys are the only POS palette that starts from the text back colour.
        Prop_UserColourKeyNumBackColor1 = Prop_UserColourTextBackColor
        Prop_UserColourKeyNumBackColor2 = Prop_UserColourCommandBackColor
        Prop_UserColourKeyNumForeColor = Prop_UserColourTextForeColor
        Prop_UserColourButtonBackColor1 = Prop_UserColourCommandBackColor
        Prop_UserColourButtonBackColor2 = ControlPaint.Dark(Prop_UserColourCommandBackColor)
        Prop_UserColourButtonForeColor = Prop_UserColourLabelForeColor
        Prop_UserColourDenomBackColor1 = Prop_UserColourTextFocusBackColor
        Prop_UserColourDenomBackColor2 = Prop_UserColourCommandBackColor
        Prop_UserColourDenomForeColor = Prop_UserColourTextFocusForeColor
        ' Kitchen notes take both check box colours, back and fore, ending at the command colour.
        Prop_UserColourKitchenNoteBackColor1 = Prop_UserColourCheckBoxBackColor
        Prop_UserColourKitchenNoteBackColor2 = Prop_UserColourCommandBackColor
        Prop_UserColourKitchenNoteForeColor = Prop_UserColourCheckBoxForeColor
        ' Reads GridAlternateRow2Color, so the value that counts is the last one the branch
        ' assigned to that field.
        Prop_UserColourStewBackColor1 = Prop_UserColourGridAlternateRow2Color
        Prop_UserColourStewBackColor2 = Prop_UserColourCommandBackColor
        Prop_UserColourStewForeColor = Prop_UserColourLabelForeColor

        ' Function keys and the ticket header are the only POS palettes seeded from grid colours.
        Prop_UserColourFunctionBackColor1 = Prop_UserColourGridBackFixedColor
        Prop_UserColourFunctionBackColor2 = ControlPaint.Dark(Prop_UserColourGridBackFixedColor)
        Prop_UserColourFunctionForeColor = Prop_UserColourGridForeFixedColor
        Prop_UserColourTicketTopBackColor1 = Prop_UserColourGridBackFixedColor
        Prop_UserColourTicketTopBackColor2 = ControlPaint.Dark(Prop_UserColourGridBackFixedColor)
        Prop_UserColourTicketTopForeColor = Prop_UserColourGridForeFixedColor

        ' Table state colours are plain constants, written after the branches so no theme can
        ' change them.
        Prop_UserColourTableAvailBackColor1 = Color.FromArgb(144, 238, 144)
        Prop_UserColourTableAvailBackColor2 = Color.FromArgb(60, 179, 113)
        Prop_UserColourTableAvailForeColor = Color.FromArgb(0, 0, 0)
        Prop_UserColourTableOcuBackColor1 = Color.FromArgb(240, 90, 90)
        Prop_UserColourTableOcuBackColor2 = Color.FromArgb(178, 34, 34)
        Prop_UserColourTableOcuForeColor = Color.FromArgb(255, 255, 255)
        Prop_UserColourTablePaymBackColor1 = Color.FromArgb(255, 200, 100)
        Prop_UserColourTablePaymBackColor2 = Color.FromArgb(255, 140, 0)
        Prop_UserColourTablePaymForeColor = Color.FromArgb(0, 0, 0)

    End Sub

#End Region

    ''' <summary>
    ''' Recolours MyFrm and its descendants from the current palette. MyFrm can be any Control, not
    ''' only a form. Passing Nothing throws NullReferenceException at the first line. The two flags
    ''' gate only text and combo boxes and buttons; back colours and grids are always recoloured.
    ''' Running it again with the same palette just reassigns the same values.
    ''' </summary>
    Public Sub SetThemes(ByVal MyFrm As Control, _
        Optional ByVal Apply_TextBox As Boolean = True, _
        Optional ByVal Apply_Button As Boolean = True)

        ' Only MyFrm and the containers entered below get UserColourBackColor; labels, check boxes
        ' and similar controls get no colour here. This method never applies the checkbox, option
        ' button, list view, label, list, bold or status bar colours to controls of those kinds.
        MyFrm.BackColor = UserColourBackColor
        ' Loops over direct children only. Deeper levels are reached through the recursive calls
        ' below, each of which first paints its own container with UserColourBackColor.
        For Each obj As Control In MyFrm.Controls
            ' Recursion enters only Panel, GroupBox and TabControl. Types derived from Panel also
            ' match, including TabPage, FlowLayoutPanel, TableLayoutPanel and SplitterPanel. Other
            ' containers, such as SplitContainer itself or a UserControl, are not entered, so
            ' their children keep their colours.
            If TypeOf obj Is Panel Then
                ' The flags are passed down unchanged, so a call with Apply_Button False leaves
                ' buttons untouched at every depth, not only at the top level.
                SetThemes(obj, Apply_TextBox, Apply_Button)
            End If

            ' GroupBox does not derive from Panel, so it needs its own test to be entered.
            If TypeOf obj Is GroupBox Then
                SetThemes(obj, Apply_TextBox, Apply_Button)
            End If
            ' A TabControl's children are its TabPages, which derive from Panel. This recursion
            ' therefore reaches controls on every page, not only the visible one.
            If TypeOf obj Is TabControl Then
                SetThemes(obj, Apply_TextBox, Apply_Button)
            End If

            ' The flag tests run for every child after the container tests. A control that matches
            ' none of the type tests keeps all its colours.
            If Apply_Button = True Then
                If TypeOf obj Is Button Then
                    ' Applied to every button, whether or not it has an image. This method never
                    ' sets the flat style or image alignment back, so they stay after a later
                    ' theme change.
                    CType(obj, Button).FlatStyle = FlatStyle.Flat
                    CType(obj, Button).ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                    ' Only BackColor is set; the button's ForeColor is left as it was, so captions
                    ' do not follow the theme.
                    obj.BackColor = UserColourCommandBackColor
                End If
            End If

            If Apply_TextBox = True Then
                ' RichTextBox and MaskedTextBox derive from TextBoxBase, not TextBox, so neither
                ' matches this test and both keep their colours.
                If TypeOf obj Is TextBox Or _
                TypeOf obj Is ComboBox Then
                    ' ComboBox is grouped with TextBox, so drop-downs get the text colours, not
                    ' the command colour used for buttons.
                    obj.ForeColor = UserColourTextForeColor
                    obj.BackColor = UserColourTextBackColor
                    ' This test sits inside the Apply_TextBox flag and the TextBox/ComboBox check.
                    ' Bp_TextBox gets its focus colours only when it also matches one of those
                    ' types and text boxes are being themed.
                    If TypeOf obj Is Bp_TextBox Then
                        ' my new controles .....
                        With CType(obj, Bp_TextBox)
                            ' Bp_TextBox also receives the palette through its own four
                            ' properties, not only through BackColor and ForeColor above.
                            .TextBackColor = UserColourTextBackColor
                            .TextForeColor = UserColourTextForeColor
                            .TextFocusbackColor = UserColourTextFocusBackColor
                            .TextFocusForeColor = UserColourTextFocusForeColor
                        End With
                    End If
                End If
            End If

            ' The grid is recoloured regardless of the two flags, and only the settings below
            ' change. Cell back and fore colours, GridBackColor, GridForeColor, the alternate row
            ' colours and GridLineFixedColor are not applied, so unselected cells keep the grid's
            ' own styles.
            If TypeOf obj Is DataGridView Then
                ' The grid is not recursed into, so controls it hosts, such as a cell editing
                ' control, are not themed by this method.
                With CType(obj, DataGridView)
                    ' Set HeaderBorderStyle to Single.
                    .RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    ' Single borders on both header strips and on all cells. These settings are
                    ' reapplied on every call and never restored by this method.
                    .ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.Single
                    .CellBorderStyle = DataGridViewCellBorderStyle.Single

                    ' Fixed recs style
                    .ColumnHeadersDefaultCellStyle.BackColor = UserColourGridBackFixedColor
                    ' Column header colours from this style show only when the grid's
                    ' EnableHeadersVisualStyles is False. This method leaves that property as it
                    ' is.
                    .ColumnHeadersDefaultCellStyle.ForeColor = UserColourGridForeFixedColor

                    ' Row headers take the label colours, not the fixed colours used for column
                    ' headers, so the two header strips can differ.
                    .RowHeadersDefaultCellStyle.BackColor = UserColourLabelBackColor
                    .RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
                    ' The selection colours equal the normal ones, so selecting a row does not
                    ' highlight its row header.
                    .RowHeadersDefaultCellStyle.SelectionBackColor = UserColourLabelBackColor
                    .RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor

                    ' These are set on RowsDefaultCellStyle, so a row or cell style with its own
                    ' selection colours takes precedence over them.
                    .RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
                    ' Selected row text comes from GridForeSelectColor: black in Greeny and
                    ' Chrome, white in most other themes.
                    .RowsDefaultCellStyle.SelectionForeColor = UserColourGridForeSelectColor

                    ' BackgroundColor fills the part of the grid not covered by rows or columns,
                    ' not the cells themselves.
                    .BackgroundColor = UserColourGridBackGroundColor
                    ' GridColor draws the cell borders, which show because CellBorderStyle was set
                    ' to Single above.
                    .GridColor = UserColourGridLineColor

                End With
            End If


        Next

    End Sub
End Class
