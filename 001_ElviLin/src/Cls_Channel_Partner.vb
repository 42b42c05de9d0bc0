''' <summary>
''' Holds per-partner branding and permission settings, chosen by a partner id string. Setting
''' Partner_Id stores the id and immediately runs Assign_Value, which maps it to a colour theme, a
''' white-label company name and tag, and a master-update restriction flag. The other properties
''' only read those results. Until Partner_Id is set, those fields keep their type defaults.
''' </summary>
Public Class Cls_Channel_Partner
    Private Prop_Partner_Id As String
    Private Prop_Partner_ColourTheme As Cls_ColorTheme.Color_Theme
    Private Prop_Partner_WhiteLabel_Company_Name As String
    Private Prop_Partner_WhiteLabel_Company_Tag As String
    Private Prop_Partner_Master_Update_Restrict As Boolean
    Public Property Partner_Id() As String
        Get
            Return Prop_Partner_Id
        End Get
        Set(ByVal Value As String)
            Prop_Partner_Id = Value
            ' Because of this call, the derived properties only reflect an id after it is
            ' assigned. Re-assigning the same id recomputes identical values.
            Call Assign_Value()
        End Set
    End Property
    ''' <summary>
    ''' The Color_Theme enum field is widened to its underlying Integer, so callers compare against
    ''' numbers rather than enum members.
    ''' </summary>
    Public ReadOnly Property Partner_ColourTheme() As Integer
        Get
            Return Prop_Partner_ColourTheme
        End Get
    End Property
    Public ReadOnly Property Partner_WhiteLabel_Company_Name() As String
        Get
            Return Prop_Partner_WhiteLabel_Company_Name
        End Get
    End Property
    Public ReadOnly Property Partner_WhiteLabel_Company_Tag() As String
        Get
            Return Prop_Partner_WhiteLabel_Company_Tag
        End Get
    End Property
    Public ReadOnly Property Partner_Master_Update_Restrict() As Boolean
        Get
            Return Prop_Partner_Master_Update_Restrict
        End Get
    End Property

    Public Sub Assign_Value()
        ' Matching is on the exact string, leading zeros included, so "3" falls through to Case
        ' Else.
        Select Case Prop_Partner_Id
            Case "002"
                Prop_Partner_ColourTheme = Cls_ColorTheme.Color_Theme.Normal
                Prop_Partner_WhiteLabel_Company_Name = "Contoso Software House"
                Prop_Partner_WhiteLabel_Company_Tag = "Simple solution for complete business"
                Prop_Partner_Master_Update_Restrict = False
            ' "003" is the only id that restricts master updates and uses Baggy_Green, with blank
            ' branding.
            Case "003"
                Prop_Partner_ColourTheme = Cls_ColorTheme.Color_Theme.Baggy_Green
                Prop_Partner_WhiteLabel_Company_Name = ""
                Prop_Partner_WhiteLabel_Company_Tag = ""
                Prop_Partner_Master_Update_Restrict = True
            Case "004"
                Prop_Partner_ColourTheme = Cls_ColorTheme.Color_Theme.Normal
                Prop_Partner_WhiteLabel_Company_Name = ""
                Prop_Partner_WhiteLabel_Company_Tag = ""
                Prop_Partner_Master_Update_Restrict = False
            ' Any unlisted id, including Nothing or empty, gets the same settings as "002".
            Case Else
                Prop_Partner_ColourTheme = Cls_ColorTheme.Color_Theme.Normal
                Prop_Partner_WhiteLabel_Company_Name = "Contoso Software House"
                Prop_Partner_WhiteLabel_Company_Tag = "Simple solution for complete business"
                Prop_Partner_Master_Update_Restrict = False
        End Select
    End Sub
End Class
