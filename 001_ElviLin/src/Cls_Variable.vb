''' <summary>
''' Holds the details of a single scanned item, so that one object can pass them between the code
''' that reads a barcode and the code that uses the result. The fields cover the item code, the
''' batch summary and batch detail keys, the variant code, the selling price and MRP, the raw
''' barcode, weighing-scale quantity, rate and amount, and the variant attribute codes. Every member
''' is a plain get/set pair over a private field. Nothing is validated, computed or checked against
''' any other field.
''' </summary>
Public Class Cls_Variable
    ''' <summary>
    ''' Long fields start at 0. A caller cannot tell "not set" apart from a real code of 0.
    ''' </summary>
    Private Prop_Scanned_ItemCode As Long
    Private Prop_Scanned_BatchSum As Long
    Private Prop_Scanned_BatchDtl As Long
    Private Prop_Scanned_VarIant_Code As Long
    ''' <summary>
    ''' The selling price and the MRP are stored separately. Nothing here forces one to be at least
    ''' the other.
    ''' </summary>
    Private Prop_Scanned_Selling As Double
    Private Prop_Scanned_MRP As Double
    ''' <summary>
    ''' This value is kept separately from the Qty, Rate and Amount fields that follow, and it is
    ''' not derived from them.
    ''' </summary>
    Private Prop_Scanned_Weighing_Scale As Double
    ''' <summary>
    ''' This is the only string field given a starting value. A barcode read before it is set comes
    ''' back as an empty string, not Nothing.
    ''' </summary>
    Private Prop_Scanned_BarCode As String = ""
    ''' <summary>
    ''' Quantity, rate and amount are stored as given. Amount is not worked out from Qty × Rate: a
    ''' Qty of 1.5 with a Rate of 40 keeps whatever Amount the caller sets, not 60.
    ''' </summary>
    Private Prop_Scanned_Weighing_Scale_Qty As Double
    Private Prop_Scanned_Weighing_Scale_Rate As Double
    Private Prop_Scanned_Weighing_Scale_Amount As Double

    ''' <summary>
    ''' The brand, style, colour, size and gender attributes are held as numeric codes.
    ''' </summary>
    Private Prop_Scanned_Var_Brand_Code As Long
    Private Prop_Scanned_Var_Style_Code As Long
    Private Prop_Scanned_Var_Colour_Code As Long
    Private Prop_Scanned_Var_Size_Code As Long
    Private Prop_Scanned_Var_Gender_Code As Long
    ''' <summary>
    ''' The design, material and tag fields have no starting value. They stay Nothing until a caller
    ''' assigns them.
    ''' </summary>
    Private Prop_Scanned_Var_Design_Code As String
    Private Prop_Scanned_Var_Material_Code As String
    Private Prop_Scanned_Var_Tag_Code As String

    ''' <summary>
    ''' The scanned item's code. Every property below is a plain pass-through to its backing field,
    ''' with no side effects.
    ''' </summary>
    Property Var_Scanned_ItemCode() As Long
        Get
            Return Prop_Scanned_ItemCode
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_ItemCode = value
        End Set
    End Property

    ''' <summary>
    ''' The batch summary key and the batch detail key are separate fields. Nothing checks that the
    ''' detail belongs to the summary.
    ''' </summary>
    Property Var_Scanned_BatchSum() As Long
        Get
            Return Prop_Scanned_BatchSum
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_BatchSum = value
        End Set
    End Property


    Property Var_Scanned_BatchDtl() As Long
        Get
            Return Prop_Scanned_BatchDtl
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_BatchDtl = value
        End Set
    End Property

    Property Var_Scanned_VarIant_Code() As Long
        Get
            Return Prop_Scanned_VarIant_Code
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_VarIant_Code = value
        End Set
    End Property

    Property Var_Scanned_Selling() As Double
        Get
            Return Prop_Scanned_Selling
        End Get
        Set(ByVal value As Double)
            Prop_Scanned_Selling = value
        End Set
    End Property
    Property Var_Scanned_Mrp() As Double
        Get
            Return Prop_Scanned_MRP
        End Get
        Set(ByVal value As Double)
            Prop_Scanned_MRP = value
        End Set
    End Property
    Property Var_Scanned_Weighing_Scale() As Double
        Get
            Return Prop_Scanned_Weighing_Scale
        End Get
        Set(ByVal value As Double)
            Prop_Scanned_Weighing_Scale = value
        End Set
    End Property
    ''' <summary>
    ''' Returns exactly what was stored. No trimming or format check is done.
    ''' </summary>
    Property Var_Scanned_BarCode() As String
        Get
            Return Prop_Scanned_BarCode
        End Get
        Set(ByVal value As String)
            Prop_Scanned_BarCode = value
        End Set
    End Property
    Property Var_Scanned_Weighing_Scale_Qty() As Double
        Get
            Return Prop_Scanned_Weighing_Scale_Qty
        End Get
        Set(ByVal value As Double)
            Prop_Scanned_Weighing_Scale_Qty = value
        End Set
    End Property
    Property Var_Scanned_Weighing_Scale_Rate() As Double
        Get
            Return Prop_Scanned_Weighing_Scale_Rate
        End Get
        Set(ByVal value As Double)
            Prop_Scanned_Weighing_Scale_Rate = value
        End Set
    End Property
    ''' <summary>
    ''' The stored amount, kept independent of the quantity and the rate.
    ''' </summary>
    Property Var_Scanned_Weighing_Scale_Amount() As Double
        Get
            Return Prop_Scanned_Weighing_Scale_Amount
        End Get
        Set(ByVal value As Double)
            Prop_Scanned_Weighing_Scale_Amount = value
        End Set
    End Property

    ''' <summary>
    ''' The variant attribute properties start here. They are set one by one, and nothing checks
    ''' that they agree with Var_Scanned_VarIant_Code.
    ''' </summary>
    Property Var_Scanned_Var_Brand_Code() As Long
        Get
            Return Prop_Scanned_Var_Brand_Code
        End Get
        Set(value As Long)
            Prop_Scanned_Var_Brand_Code = value
        End Set
    End Property
    Property Var_Scanned_Var_Style_Code() As Long
        Get
            Return Prop_Scanned_Var_Style_Code
        End Get
        Set(value As Long)
            Prop_Scanned_Var_Style_Code = value
        End Set
    End Property
    Property Var_Scanned_Var_Colour_Code() As Long
        Get
            Return Prop_Scanned_Var_Colour_Code
        End Get
        Set(value As Long)
            Prop_Scanned_Var_Colour_Code = value
        End Set
    End Property
    Property Var_Scanned_Var_Size_Code() As Long
        Get
            Return Prop_Scanned_Var_Size_Code
        End Get
        Set(value As Long)
            Prop_Scanned_Var_Size_Code = value
        End Set
    End Property
    Property Var_Scanned_Var_Gender_Code() As Long
        Get
            Return Prop_Scanned_Var_Gender_Code
        End Get
        Set(value As Long)
            Prop_Scanned_Var_Gender_Code = value
        End Set
    End Property
    Property Var_Scanned_Var_Material_Code() As Long
        Get
            Return Prop_Scanned_Var_Material_Code
        End Get
        Set(value As Long)
            Prop_Scanned_Var_Material_Code = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing if the design code has never been set.
    ''' </summary>
    Property Var_Scanned_Var_Design_Code() As String
        Get
            Return Prop_Scanned_Var_Design_Code
        End Get
        Set(value As String)
            Prop_Scanned_Var_Design_Code = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing if the tag code has never been set, unlike Var_Scanned_BarCode.
    ''' </summary>
    Property Var_Scanned_Var_Tag_Code() As String
        Get
            Return Prop_Scanned_Var_Tag_Code
        End Get
        Set(value As String)
            Prop_Scanned_Var_Tag_Code = value
        End Set
    End Property
End Class
