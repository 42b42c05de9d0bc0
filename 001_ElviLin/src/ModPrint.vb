''' <summary>
''' Holds the settings for one print profile in a single mutable object, Print_Configuration, whose
''' public properties read and write matching private fields. Each value stays at its type default
''' (0, False or Nothing) until a caller assigns it, and only the two company address Top setters
''' change what they receive, by raising negatives to 0. Settings for each line-item column live in
''' six parallel string arrays of eleven slots. The read-only properties Caption through Alignment
''' return the fixed slot numbers 0 to 9, which callers pass as the Index of the indexed properties.
''' The constructor fills slot 0 of each array with a column label before any caller touches the
''' object.
''' </summary>
Module ModPrint
    ''' <summary>
    ''' The class checks no relation between its values: margins, image boxes and block positions
    ''' are separate integers, and nothing compares them with Document_Width or Document_Height, so
    ''' an element placed beyond the page is stored as given.
    ''' </summary>
    Public Class Print_Configuration
        ''' <summary>
        ''' Read and written only through Profile_Id; it stays 0 until assigned, and no member of
        ''' this class reads it.
        ''' </summary>
        Private Prop_Profile_Id As Integer
        ''' <summary>
        ''' Dos_Mode and RawPrint below are separate flags; the class neither sets one from the
        ''' other nor rejects both being True.
        ''' </summary>
        Private Prop_Dos_Mode As Boolean

        ''' <summary>
        ''' Width and height are kept as plain integers with no unit conversion, so whatever unit
        ''' the caller stores is the unit it later reads back.
        ''' </summary>
        Private Prop_Document_Width As Integer

        Private Prop_Document_Height As Integer
        ''' <summary>
        ''' Exposed under the different name IsLandscape; setting it does not swap Document_Width
        ''' and Document_Height, which keep their stored values.
        ''' </summary>
        Private Prop_Landscape As Boolean

        ''' <summary>
        ''' The three skip counts are independent; AckBottom_Skip has its own field and does not
        ''' fall back to Bottom_Skip when left at 0.
        ''' </summary>
        Private Prop_Top_Skip As Integer
        Private Prop_Bottom_Skip As Integer
        Private Prop_AckBottom_Skip As Integer

        Private Prop_RawPrint As Boolean

        ''' <summary>
        ''' Stored as a String rather than a Boolean, so any text, including Nothing, passes through
        ''' Auto_Cut unchanged.
        ''' </summary>
        Private Prop_Auto_Cut As String
        'Bill Footer
        Private Prop_Message_1 As String
        ''' <summary>
        ''' The three footer messages are kept separately and start as Nothing, not as empty
        ''' strings, until assigned.
        ''' </summary>
        Private Prop_Message_2 As String
        Private Prop_Message_3 As String

        ''' <summary>
        ''' Printer_Name and Design_FileName are stored exactly as given; nothing here checks that
        ''' the printer or file exists.
        ''' </summary>
        Private Prop_Printer_Name As String
        Private Prop_Design_FileName As String
        'prop Image
        Private Prop_Margin_Top As Integer
        ''' <summary>
        ''' The margins have no setter guard, so negative margins are stored and returned as they
        ''' are.
        ''' </summary>
        Private Prop_Margin_Left As Integer
        Private Prop_Margin_Right As Integer
        Private Prop_Image As String
        ''' <summary>
        ''' Image_Top, Image_Height, Image_Left and Image_Width describe one box for the Image path;
        ''' a zero width or height is accepted without complaint.
        ''' </summary>
        Private Prop_Image_Top As Integer
        Private Prop_Image_Height As Integer
        Private Prop_Image_Left As Integer
        Private Prop_Image_Width As Integer
        'prop Company Title
        Private Prop_CompTitle As String
        'prop Company Name
        Private Prop_CompName_Top As Integer
        ''' <summary>
        ''' The company name block keeps ten values in the same layout as the two address blocks
        ''' below, but its Top setter is the only one of the three with no clamp to zero.
        ''' </summary>
        Private Prop_CompName_Left As Integer
        Private Prop_CompName_Height As Integer
        Private Prop_CompName_Width As Integer
        Private Prop_CompName_Font_Name As String
        Private Prop_CompName_Font_Size As Integer
        ''' <summary>
        ''' The Font_Bold fields of all three blocks are Integers rather than Booleans, so any
        ''' integer, not just 0 or 1, is kept.
        ''' </summary>
        Private Prop_CompName_Font_Bold As Integer
        ''' <summary>
        ''' The alignment is a free-form String; no set of accepted values is enforced here.
        ''' </summary>
        Private Prop_CompName_Align As String
        'prop Company Address1
        Private Prop_CompAddr1_Top As Integer
        ''' <summary>
        ''' Same fields as the name block; CompAddr1_Top is kept at 0 or more by its setter.
        ''' </summary>
        Private Prop_CompAddr1_Left As Integer
        Private Prop_CompAddr1_Height As Integer
        Private Prop_CompAddr1_Width As Integer
        Private Prop_CompAddr1_Font_Name As String
        Private Prop_CompAddr1_Font_Size As Integer
        Private Prop_CompAddr1_Font_Bold As Integer
        Private Prop_CompAddr1_Align As String
        'prop Company Address2
        Private Prop_CompAddr2_Top As Integer
        ''' <summary>
        ''' Mirrors the first address block, and CompAddr2_Top carries the same clamp to zero.
        ''' </summary>
        Private Prop_CompAddr2_Left As Integer
        Private Prop_CompAddr2_Height As Integer
        Private Prop_CompAddr2_Width As Integer
        Private Prop_CompAddr2_Font_Name As String
        Private Prop_CompAddr2_Font_Size As Integer
        Private Prop_CompAddr2_Font_Bold As Integer
        Private Prop_CompAddr2_Align As String
        ''' <summary>
        ''' A single size used apart from the three per-block font sizes above.
        ''' </summary>
        Private Prop_Language_Font_Size As Integer
        ''' <summary>
        ''' These five flags are exposed with a Print_ prefix the fields lack, for example
        ''' Prop_Acknowledgement through Print_Acknowledgement.
        ''' </summary>
        Private Prop_Acknowledgement As Boolean
        Private Prop_DeliverySlip As Boolean
        Private Prop_ItemDiscount As Boolean
        Private Prop_Pending_Outstanding As Boolean
        Private Prop_Pending_Due As Boolean
        Private Prop_RollSheet As Boolean
        ''' <summary>
        ''' Stored without a lower bound, so 0 or a negative height is kept as given.
        ''' </summary>
        Private Prop_LineItemHeight As Integer
        Private Prop_Print_Tot_Qty As Boolean
        Private Prop_Print_Tot_Weight As Boolean
        Private Prop_Print_Tender_Dtl As Boolean
        Private Prop_Print_Cust_Address1 As Boolean
        Private Prop_Print_Cust_Address2 As Boolean
        Private Prop_Print_Cust_PlaceCity As Boolean
        Private Prop_Print_Cust_Phone As Boolean
        Private Prop_Print_A4Cut_Sheet As Boolean
        Private Prop_Print_Vat_Details As Boolean
        ''' <summary>
        ''' Print_Tax_Summary, Print_Sort_Item_Name and Print_Profit are Integers among mostly
        ''' Boolean options, so values beyond 0 and 1 are stored as given.
        ''' </summary>
        Private Prop_Print_Tax_Summary As Integer
        Private Prop_Print_Tax_Prefix As String
        Private Prop_Print_Delivery_Prefix As String

        ''' <summary>
        ''' The barcode height has no range check of its own.
        ''' </summary>
        Private Prop_Print_Barcode_Height As Integer
        Private Prop_Print_Sort_Item_Name As Integer
        Private Prop_Print_Profit As Integer

        ''' <summary>
        ''' Declared with upper bound 10, so each of these six arrays has eleven slots, 0 through
        ''' 10; an Index outside that range throws IndexOutOfRangeException from the indexed
        ''' properties further down.
        ''' </summary>
        Private Prop_Item_Desc(10) As String
        ''' <summary>
        ''' The six arrays are parallel: a given slot number means the same attribute in each, so
        ''' slot 2 is the Top value for description, rate, MRP, quantity, amount and net amount
        ''' alike.
        ''' </summary>
        Private Prop_Item_Rate(10) As String
        Private Prop_Item_MRP(10) As String
        Private Prop_Item_Qty(10) As String
        Private Prop_Item_Amt(10) As String
        Private Prop_Bill_Net_Amt(10) As String
        ''' <summary>
        ''' Returns the fixed slot 0, where the constructor stores each column's label text; it
        ''' reads no field and cannot be changed.
        ''' </summary>
        ReadOnly Property Caption() As Integer
            Get
                Caption = 0
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 1; like the other slot properties it ignores instance state, so every
        ''' instance gives the same number.
        ''' </summary>
        ReadOnly Property Print() As Integer
            Get
                Print = 1
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 2; for example cfg.Print_Item_Qty(cfg.Top) reads Prop_Item_Qty(2).
        ''' </summary>
        ReadOnly Property Top() As Integer
            Get
                Top = 2
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 3, the Left attribute of a column.
        ''' </summary>
        ReadOnly Property Left() As Integer
            Get
                Left = 3
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 4; cfg.Print_Item_Rate(cfg.Width) = "30" writes Prop_Item_Rate(4).
        ''' </summary>
        ReadOnly Property Width() As Integer
            Get
                Width = 4
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 5, the Height attribute of a column.
        ''' </summary>
        ReadOnly Property Height() As Integer
            Get
                Height = 5
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 6; the font name goes in as text, like every other slot value.
        ''' </summary>
        ReadOnly Property FontName() As Integer
            Get
                FontName = 6
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 7; a font size is stored as a string, so callers convert it themselves.
        ''' </summary>
        ReadOnly Property FontSize() As Integer
            Get
                FontSize = 7
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 8, the bold setting of a column, also held as text.
        ''' </summary>
        ReadOnly Property FontBold() As Integer
            Get
                FontBold = 8
            End Get
        End Property
        ''' <summary>
        ''' Returns slot 9, the highest named slot; slot 10 of each array can still be reached by
        ''' passing 10 directly.
        ''' </summary>
        ReadOnly Property Alignment() As Integer
            Get
                Alignment = 9
            End Get
        End Property
        ''' <summary>
        ''' The plain properties from here on read and write their field unchanged, so a Get right
        ''' after a Set returns the value just set.
        ''' </summary>
        Public Property Profile_Id() As Integer
            Get
                Profile_Id = Prop_Profile_Id
            End Get
            Set(ByVal Value As Integer)
                Prop_Profile_Id = Value
            End Set
        End Property
        Public Property Dos_Mode() As Boolean
            Get
                Dos_Mode = Prop_Dos_Mode
            End Get
            Set(ByVal Value As Boolean)
                Prop_Dos_Mode = Value
            End Set
        End Property
        Public Property RawPrint() As Boolean
            Get
                RawPrint = Prop_RawPrint
            End Get
            Set(ByVal Value As Boolean)
                Prop_RawPrint = Value
            End Set
        End Property
        ''' <summary>
        ''' No link to IsLandscape or the margins; reading it gives exactly what was last assigned,
        ''' or 0.
        ''' </summary>
        Public Property Document_Width() As Integer
            Get
                Document_Width = Prop_Document_Width
            End Get
            Set(ByVal Value As Integer)
                Prop_Document_Width = Value
            End Set
        End Property
        Public Property Document_Height() As Integer
            Get
                Document_Height = Prop_Document_Height
            End Get
            Set(ByVal Value As Integer)
                Prop_Document_Height = Value
            End Set
        End Property
        Public Property IsLandscape() As Boolean
            Get
                IsLandscape = Prop_Landscape
            End Get
            Set(ByVal Value As Boolean)
                Prop_Landscape = Value
            End Set
        End Property
        Public Property Top_Skip() As Integer
            Get
                Top_Skip = Prop_Top_Skip
            End Get
            Set(ByVal Value As Integer)
                Prop_Top_Skip = Value
            End Set
        End Property
        Public Property Bottom_Skip() As Integer
            Get
                Bottom_Skip = Prop_Bottom_Skip
            End Get
            Set(ByVal Value As Integer)
                Prop_Bottom_Skip = Value
            End Set
        End Property
        Public Property AckBottom_Skip() As Integer
            Get
                AckBottom_Skip = Prop_AckBottom_Skip
            End Get
            Set(ByVal Value As Integer)
                Prop_AckBottom_Skip = Value
            End Set
        End Property
        ''' <summary>
        ''' Passes the string straight through, so an unset value reads back as Nothing.
        ''' </summary>
        Public Property Auto_Cut() As String
            Get
                Auto_Cut = Prop_Auto_Cut
            End Get
            Set(ByVal Value As String)
                Prop_Auto_Cut = Value
            End Set
        End Property
        Public Property Message_1() As String
            Get
                Message_1 = Prop_Message_1
            End Get
            Set(ByVal Value As String)
                Prop_Message_1 = Value
            End Set
        End Property
        Public Property Message_2() As String
            Get
                Message_2 = Prop_Message_2
            End Get
            Set(ByVal Value As String)
                Prop_Message_2 = Value
            End Set
        End Property
        Public Property Message_3() As String
            Get
                Message_3 = Prop_Message_3
            End Get
            Set(ByVal Value As String)
                Prop_Message_3 = Value
            End Set
        End Property
        Public Property Printer_Name() As String
            Get
                Printer_Name = Prop_Printer_Name
            End Get
            Set(ByVal Value As String)
                Prop_Printer_Name = Value
            End Set
        End Property
        ''' <summary>
        ''' No path handling is done; relative and absolute names are kept identically.
        ''' </summary>
        Public Property Design_FileName() As String
            Get
                Design_FileName = Prop_Design_FileName
            End Get
            Set(ByVal Value As String)
                Prop_Design_FileName = Value
            End Set
        End Property
        Public Property Margin_Top() As Integer
            Get
                Margin_Top = Prop_Margin_Top
            End Get
            Set(ByVal Value As Integer)
                Prop_Margin_Top = Value
            End Set
        End Property
        ''' <summary>
        ''' Spelled Margin_left with a lowercase l; VB names are not case-sensitive, so Margin_Left
        ''' also reaches this property.
        ''' </summary>
        Public Property Margin_left() As Integer
            Get
                Margin_left = Prop_Margin_Left
            End Get
            Set(ByVal Value As Integer)
                Prop_Margin_Left = Value
            End Set
        End Property
        Public Property Margin_Right() As Integer
            Get
                Margin_Right = Prop_Margin_Right
            End Get
            Set(ByVal Value As Integer)
                Prop_Margin_Right = Value
            End Set
        End Property
        Public Property Image() As String
            Get
                Image = Prop_Image
            End Get
            Set(ByVal Value As String)
                Prop_Image = Value
            End Set
        End Property
        Public Property Image_Top() As Integer
            Get
                Image_Top = Prop_Image_Top
            End Get
            Set(ByVal Value As Integer)
                Prop_Image_Top = Value
            End Set
        End Property
        Public Property Image_Height() As Integer
            Get
                Image_Height = Prop_Image_Height
            End Get
            Set(ByVal Value As Integer)
                Prop_Image_Height = Value
            End Set
        End Property
        Public Property Image_Left() As Integer
            Get
                Image_Left = Prop_Image_Left
            End Get
            Set(ByVal Value As Integer)
                Prop_Image_Left = Value
            End Set
        End Property
        Public Property Image_Width() As Integer
            Get
                Image_Width = Prop_Image_Width
            End Get
            Set(ByVal Value As Integer)
                Prop_Image_Width = Value
            End Set
        End Property
        ''' <summary>
        ''' Stored independently of Print_A4Cut_Sheet; both flags may be True at once.
        ''' </summary>
        Public Property RollSheet() As Boolean
            Get
                RollSheet = Prop_RollSheet
            End Get
            Set(ByVal Value As Boolean)
                Prop_RollSheet = Value
            End Set
        End Property
        Public Property LineItemHeight() As Integer
            Get
                LineItemHeight = Prop_LineItemHeight
            End Get
            Set(ByVal Value As Integer)
                Prop_LineItemHeight = Value
            End Set
        End Property
        Public Property Print_Tot_Qty() As Boolean
            Get
                Print_Tot_Qty = Prop_Print_Tot_Qty
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_Tot_Qty = Value
            End Set
        End Property
        Public Property Print_Tot_Weight() As Boolean
            Get
                Print_Tot_Weight = Prop_Print_Tot_Weight
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_Tot_Weight = Value
            End Set
        End Property
        Public Property Print_Tender_Dtl() As Boolean
            Get
                Print_Tender_Dtl = Prop_Print_Tender_Dtl
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_Tender_Dtl = Value
            End Set
        End Property
        Public Property Print_Cust_Address1() As Boolean
            Get
                Print_Cust_Address1 = Prop_Print_Cust_Address1
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_Cust_Address1 = Value
            End Set
        End Property
        Public Property Print_Cust_Address2() As Boolean
            Get
                Print_Cust_Address2 = Prop_Print_Cust_Address2
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_Cust_Address2 = Value
            End Set
        End Property
        Public Property Print_Cust_PlaceCity() As Boolean
            Get
                Print_Cust_PlaceCity = Prop_Print_Cust_PlaceCity
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_Cust_PlaceCity = Value
            End Set
        End Property
        Public Property Print_Cust_Phone() As Boolean
            Get
                Print_Cust_Phone = Prop_Print_Cust_Phone
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_Cust_Phone = Value
            End Set
        End Property
        ''' <summary>
        ''' Print_Tax_Prefix and Print_Delivery_Prefix hold free text and start as Nothing.
        ''' </summary>
        Public Property Print_Tax_Prefix() As String
            Get
                Print_Tax_Prefix = Prop_Print_Tax_Prefix
            End Get
            Set(ByVal Value As String)
                Prop_Print_Tax_Prefix = Value
            End Set
        End Property
        Public Property Print_Delivery_Prefix() As String
            Get
                Print_Delivery_Prefix = Prop_Print_Delivery_Prefix
            End Get
            Set(ByVal Value As String)
                Prop_Print_Delivery_Prefix = Value
            End Set
        End Property
        Public Property CompTitle() As String
            Get
                CompTitle = Prop_CompTitle
            End Get
            Set(ByVal Value As String)
                Prop_CompTitle = Value
            End Set
        End Property
        ''' <summary>
        ''' Unlike the two address Top setters, this one has no clamp: assigning -3 stores -3.
        ''' </summary>
        Public Property CompName_Top() As Integer
            Get
                CompName_Top = Prop_CompName_Top
            End Get
            Set(ByVal Value As Integer)
                Prop_CompName_Top = Value
            End Set
        End Property
        Public Property CompName_Left() As Integer
            Get
                CompName_left = Prop_CompName_Left
            End Get
            Set(ByVal Value As Integer)
                Prop_CompName_Left = Value
            End Set
        End Property
        Public Property CompName_Height() As Integer
            Get
                CompName_Height = Prop_CompName_Height
            End Get
            Set(ByVal Value As Integer)
                Prop_CompName_Height = Value
            End Set
        End Property
        Public Property CompName_Width() As Integer
            Get
                CompName_Width = Prop_CompName_Width
            End Get
            Set(ByVal Value As Integer)
                Prop_CompName_Width = Value
            End Set
        End Property
        Public Property CompName_Font_Name() As String
            Get
                CompName_Font_Name = Prop_CompName_Font_Name
            End Get
            Set(ByVal Value As String)
                Prop_CompName_Font_Name = Value
            End Set
        End Property
        Public Property CompName_Font_Size() As Integer
            Get
                CompName_Font_Size = Prop_CompName_Font_Size
            End Get
            Set(ByVal Value As Integer)
                Prop_CompName_Font_Size = Value
            End Set
        End Property
        Public Property CompName_Font_Bold() As Integer
            Get
                CompName_Font_Bold = Prop_CompName_Font_Bold
            End Get
            Set(ByVal Value As Integer)
                Prop_CompName_Font_Bold = Value
            End Set
        End Property
        Public Property CompName_Align() As String
            Get
                CompName_Align = Prop_CompName_Align
            End Get
            Set(ByVal Value As String)
                Prop_CompName_Align = Value
            End Set
        End Property
        ''' <summary>
        ''' Negative tops are raised to 0 before storing: setting -5 stores 0, while 7 is stored as
        ''' 7. Value is passed ByVal, so the caller's own variable keeps -5.
        ''' </summary>
        Public Property CompAddr1_Top() As Integer
            Get
                CompAddr1_Top = Prop_CompAddr1_Top
            End Get
            Set(ByVal Value As Integer)
                ' The check is strictly less than zero, so 0 itself passes through unchanged.
                If Value < 0 Then
                    Value = 0
                End If
                Prop_CompAddr1_Top = Value
            End Set
        End Property
        Public Property CompAddr1_Left() As Integer
            Get
                CompAddr1_left = Prop_CompAddr1_Left
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr1_Left = Value
            End Set
        End Property
        Public Property CompAddr1_Height() As Integer
            Get
                CompAddr1_Height = Prop_CompAddr1_Height
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr1_Height = Value
            End Set
        End Property
        Public Property CompAddr1_Width() As Integer
            Get
                CompAddr1_Width = Prop_CompAddr1_Width
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr1_Width = Value
            End Set
        End Property
        Public Property CompAddr1_Font_Name() As String
            Get
                CompAddr1_Font_Name = Prop_CompAddr1_Font_Name
            End Get
            Set(ByVal Value As String)
                Prop_CompAddr1_Font_Name = Value
            End Set
        End Property
        Public Property CompAddr1_Font_Size() As Integer
            Get
                CompAddr1_Font_Size = Prop_CompAddr1_Font_Size
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr1_Font_Size = Value
            End Set
        End Property
        Public Property CompAddr1_Font_Bold() As Integer
            Get
                CompAddr1_Font_Bold = Prop_CompAddr1_Font_Bold
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr1_Font_Bold = Value
            End Set
        End Property
        Public Property CompAddr1_Align() As String
            Get
                CompAddr1_Align = Prop_CompAddr1_Align
            End Get
            Set(ByVal Value As String)
                Prop_CompAddr1_Align = Value
            End Set
        End Property
        ''' <summary>
        ''' Same clamp as CompAddr1_Top: -1 becomes 0 and positive values are kept.
        ''' </summary>
        Public Property CompAddr2_Top() As Integer
            Get
                CompAddr2_Top = Prop_CompAddr2_Top
            End Get
            Set(ByVal Value As Integer)
                ' Only the top coordinate is guarded; Left, Height and Width of this block take
                ' any integer.
                If Value < 0 Then
                    Value = 0
                End If
                Prop_CompAddr2_Top = Value
            End Set
        End Property
        Public Property CompAddr2_Left() As Integer
            Get
                CompAddr2_left = Prop_CompAddr2_Left
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr2_Left = Value
            End Set
        End Property
        Public Property CompAddr2_Height() As Integer
            Get
                CompAddr2_Height = Prop_CompAddr2_Height
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr2_Height = Value
            End Set
        End Property
        Public Property CompAddr2_Width() As Integer
            Get
                CompAddr2_Width = Prop_CompAddr2_Width
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr2_Width = Value
            End Set
        End Property
        Public Property CompAddr2_Font_Name() As String
            Get
                CompAddr2_Font_Name = Prop_CompAddr2_Font_Name
            End Get
            Set(ByVal Value As String)
                Prop_CompAddr2_Font_Name = Value
            End Set
        End Property
        Public Property CompAddr2_Font_Size() As Integer
            Get
                CompAddr2_Font_Size = Prop_CompAddr2_Font_Size
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr2_Font_Size = Value
            End Set
        End Property
        Public Property CompAddr2_Font_Bold() As Integer
            Get
                CompAddr2_Font_Bold = Prop_CompAddr2_Font_Bold
            End Get
            Set(ByVal Value As Integer)
                Prop_CompAddr2_Font_Bold = Value
            End Set
        End Property
        Public Property CompAddr2_Align() As String
            Get
                CompAddr2_Align = Prop_CompAddr2_Align
            End Get
            Set(ByVal Value As String)
                Prop_CompAddr2_Align = Value
            End Set
        End Property
        ''' <summary>
        ''' Kept apart from the three per-block font sizes; none of them is derived from this one.
        ''' </summary>
        Public Property Language_Font_Size() As Integer
            Get
                Language_Font_Size = Prop_Language_Font_Size
            End Get
            Set(ByVal Value As Integer)
                Prop_Language_Font_Size = Value
            End Set
        End Property
        Public Property Print_Acknowledgement() As Boolean
            Get
                Print_Acknowledgement = Prop_Acknowledgement
            End Get
            Set(ByVal Value As Boolean)
                Prop_Acknowledgement = Value
            End Set
        End Property
        Public Property Print_DeliverySlip() As Boolean
            Get
                Print_DeliverySlip = Prop_DeliverySlip
            End Get
            Set(ByVal Value As Boolean)
                Prop_DeliverySlip = Value
            End Set
        End Property
        Public Property Print_ItemDiscount() As Boolean
            Get
                Print_ItemDiscount = Prop_ItemDiscount
            End Get
            Set(ByVal Value As Boolean)
                Prop_ItemDiscount = Value
            End Set
        End Property
        Public Property Print_Pending_Outstanding() As Boolean
            Get
                Print_Pending_Outstanding = Prop_Pending_Outstanding
            End Get
            Set(ByVal Value As Boolean)
                Prop_Pending_Outstanding = Value
            End Set
        End Property
        Public Property Print_Pending_Due() As Boolean
            Get
                Print_Pending_Due = Prop_Pending_Due
            End Get
            Set(ByVal Value As Boolean)
                Prop_Pending_Due = Value
            End Set
        End Property
        Public Property Print_A4Cut_Sheet() As Boolean
            Get
                Print_A4Cut_Sheet = Prop_Print_A4Cut_Sheet
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_A4Cut_Sheet = Value
            End Set
        End Property
        Public Property Print_Vat_Details() As Boolean
            Get
                Print_Vat_Details = Prop_Print_Vat_Details
            End Get
            Set(ByVal Value As Boolean)
                Prop_Print_Vat_Details = Value
            End Set
        End Property
        ''' <summary>
        ''' Any integer is kept as given, whether 0, 1 or larger.
        ''' </summary>
        Public Property Print_Tax_Summary() As Integer
            Get
                Print_Tax_Summary = Prop_Print_Tax_Summary
            End Get
            Set(ByVal Value As Integer)
                Prop_Print_Tax_Summary = Value
            End Set
        End Property
        Public Property Print_Barcode_Height() As Integer
            Get
                Print_Barcode_Height = Prop_Print_Barcode_Height
            End Get
            Set(ByVal Value As Integer)
                Prop_Print_Barcode_Height = Value
            End Set
        End Property
        Public Property Print_Sort_Item_Name() As Integer
            Get
                Print_Sort_Item_Name = Prop_Print_Sort_Item_Name
            End Get
            Set(ByVal Value As Integer)
                Prop_Print_Sort_Item_Name = Value
            End Set
        End Property
        Public Property Print_Profit() As Integer
            Get
                Print_Profit = Prop_Print_Profit
            End Get
            Set(ByVal Value As Integer)
                Prop_Print_Profit = Value
            End Set
        End Property
        ''' <summary>
        ''' Marked Default, so cfg(2) is shorthand for cfg.Print_Item_Desc(2); the Index reaches
        ''' Prop_Item_Desc without a range check of its own, so 11 throws IndexOutOfRangeException.
        ''' </summary>
        Default Public Property Print_Item_Desc(ByVal Index As Integer) As String
            Get
                Print_Item_Desc = Prop_Item_Desc(Index)
            End Get
            Set(ByVal Value As String)
                Prop_Item_Desc(Index) = Value
            End Set
        End Property
        ''' <summary>
        ''' Same indexing as the description property but not the default; for example
        ''' cfg.Print_Item_Rate(cfg.Left) reads slot 3.
        ''' </summary>
        Public Property Print_Item_Rate(ByVal Index As Integer) As String
            Get
                Print_Item_Rate = Prop_Item_Rate(Index)
            End Get
            Set(ByVal Value As String)
                Prop_Item_Rate(Index) = Value
            End Set
        End Property
        Public Property Print_Item_MRP(ByVal Index As Integer) As String
            Get
                Print_Item_MRP = Prop_Item_MRP(Index)
            End Get
            Set(ByVal Value As String)
                Prop_Item_MRP(Index) = Value
            End Set
        End Property
        ''' <summary>
        ''' Quantities are strings here, and the slot number comes from the fixed Caption to
        ''' Alignment properties.
        ''' </summary>
        Public Property Print_Item_Qty(ByVal Index As Integer) As String
            Get
                Print_Item_Qty = Prop_Item_Qty(Index)
            End Get
            Set(ByVal Value As String)
                Prop_Item_Qty(Index) = Value
            End Set
        End Property
        Public Property Print_Item_Amt(ByVal Index As Integer) As String
            Get
                Print_Item_Amt = Prop_Item_Amt(Index)
            End Get
            Set(ByVal Value As String)
                Prop_Item_Amt(Index) = Value
            End Set
        End Property
        ''' <summary>
        ''' Reaches Prop_Bill_Net_Amt by the same slot numbers as the item arrays, so slot 0 returns
        ''' "BillNetAmt" after construction.
        ''' </summary>
        Public Property Print_Bill_Net_Amt(ByVal Index As Integer) As String
            Get
                Print_Bill_Net_Amt = Prop_Bill_Net_Amt(Index)
            End Get
            Set(ByVal Value As String)
                Prop_Bill_Net_Amt(Index) = Value
            End Set
        End Property
        ''' <summary>
        ''' Runs before any caller can set values, so slot 0 of every array already holds its label
        ''' while slots 1 to 10 stay Nothing until assigned.
        ''' </summary>
        Public Sub New()
            ' Caption returns 0, so each of these lines writes slot 0, the same slot the indexed
            ' properties read when passed cfg.Caption.
            Prop_Item_Desc(Caption) = "ItemDesc"
            Prop_Item_Rate(Caption) = "ItemRate"
            Prop_Item_MRP(Caption) = "ItemMRP"
            Prop_Item_Qty(Caption) = "ItemQty"
            Prop_Item_Amt(Caption) = "ItemAmt"
            Prop_Bill_Net_Amt(Caption) = "BillNetAmt"
        End Sub
    End Class


End Module
