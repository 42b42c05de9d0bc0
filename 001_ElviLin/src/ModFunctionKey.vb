''' <summary>
''' Builds and refreshes a strip of up to twelve function-key buttons along the bottom of a form,
''' with an optional message row above them. Design_Function_Key positions the panel and its fixed
''' buttons, then calls Set_Function_Key. Set_Function_Key reloads the "Function_Key" table in Con's
''' shared data set for one screen and modifier state, then hands off to Allign_Function_Key, which
''' shows, sizes and labels each key that has a row. Each visible key keeps its program code in Tag,
''' and Get_Function_Prg_Code reads it back after a role approval check. The panel must already
''' contain buttons named FuncKey_Type and FuncKey_1 to FuncKey_12.
''' </summary>
Module ModFunctionKey
    Public functkeypost As Integer
    Sub Design_Function_Key(ByVal MyFrm As Form, ByVal MyPanel As Panel, ByVal ScreenCode As Integer, Optional ByVal ShowMessage As Boolean = False)
        With MyPanel
            .Visible = False
            .Height = 36
            .Left = 0
            ' Places the panel on the bottom edge of the form's client area, spanning its full
            ' width.
            .Top = MyFrm.ClientSize.Height - .Height
            .Width = MyFrm.ClientSize.Width - .Left
            .BorderStyle = BorderStyle.FixedSingle
            .BackColor = Color.White
            .SendToBack()
        End With

        Dim LkFtype As Integer
        LkFtype = FlatStyle.Standard
        With CType(MyPanel.Controls("FuncKey_Type"), Button)
            .Visible = False
            .Location = New System.Drawing.Point(0, 0)
            .Width = 43
            .Height = 34
            .FlatStyle = LkFtype
            .Name = "FuncKey_Type"
            .Text = ""
            .TabStop = False
            .Visible = True
        End With

        If ShowMessage = True Then

            ' The message button is added only once; the panel, reset to 36 above, is grown on
            ' every call.
            If MyPanel.Controls.Contains(CType(MyPanel.Controls("FuncKey_Msg"), Button)) = False Then
                Dim B As New Button
                With B
                    .Name = "FuncKey_Msg"
                    .BackColor = Color.White
                End With

                With MyPanel
                    .Controls.Add(B)
                End With
            End If

            With MyPanel
                ' The panel grows by the type button's height less one pixel, so 36 + 34 - 1 gives
                ' 69. Top moves up by 33 so the bottom edge stays where it was.
                .Height = MyPanel.Height + CType(MyPanel.Controls("FuncKey_Type"), Button).Height - 1
                .Top = MyPanel.Top - CType(MyPanel.Controls("FuncKey_Type"), Button).Height + 1
            End With

            With CType(MyPanel.Controls("FuncKey_Msg"), Button)
                .Left = 0
                ' The message row takes the type button's old slot at the top of the panel, with
                ' the same height, across the whole panel width.
                .Top = CType(MyPanel.Controls("FuncKey_Type"), Button).Top
                .Height = CType(MyPanel.Controls("FuncKey_Type"), Button).Height
                .Width = MyPanel.ClientSize.Width - .Left
                .Font = New Font("Verdana", 7, FontStyle.Regular)
                .TextAlign = ContentAlignment.MiddleLeft
                .ImageAlign = ContentAlignment.MiddleLeft
                .Image = My.Resources.ResourceManager.GetObject("Func_Msg")
                .TextImageRelation = TextImageRelation.ImageBeforeText
                .TabStop = False
            End With

            With CType(MyPanel.Controls("FuncKey_Type"), Button)
                ' Pushes the type button below the message row, overlapping it by one pixel: 0 +
                ' 34 - 1 puts it at 33.
                .Top = CType(MyPanel.Controls("FuncKey_Msg"), Button).Top + CType(MyPanel.Controls("FuncKey_Msg"), Button).Height - 1
            End With
        End If

        ' Shift value 0 loads the keys for the unmodified state.
        Set_Function_Key(MyPanel, ScreenCode, 0)
        MyPanel.Visible = True
    End Sub

    Sub Set_Function_Key(ByVal MyPanel As Panel, ByVal ScreenCode As Integer, ByVal Shift_Value As Integer)
        'shift_value: 0=normal, 1=altkey pressed, 2=Ctrl key pressed, 3=shift key pressed
        Try
            ' The inner query keeps every program of the screen whose role rights row is missing
            ' or allows it. A missing rights row yields a null role, which is reported as 0. Only
            ' keys of the given screen and modifier that map to such a program come back, sorted
            ' by key number.
            Sql = "select isnull(Rights_Role_Code, 0) as Rights_Role_Code, Fk_Shift_Value, Fk_Key_Value, Prg_Code, Prg_Name_Display, Prg_Desc"
            Sql &= " from mast_func_key_value Fk"
            Sql &= " inner join ("
            Sql &= " Select Rights_Role_Code, Prg_Screen_Code, Prg_Code, Prg_Name_Display, Prg_Desc "
            Sql &= " from mast_func_prog_value "
            Sql &= " left outer join "
            Sql &= " Mast_Role_rights on Rights_Screen_Code = Prg_Screen_code "
            Sql &= " and Rights_Prg_Code = Prg_Code "
            Sql &= " and Rights_Screen_Code = " & ScreenCode & " "
            Sql &= " and Rights_Role_Code = " & Val(Login_Role)
            Sql &= " where Prg_Screen_code = " & ScreenCode
            Sql &= " and isnull(Rights_Allow, 1) = 1"
            Sql &= " ) Prg on Prg_Screen_code = Fk_Screen_Code and Prg_Code = Fk_Code"
            Sql &= " where Fk_Screen_code = " & ScreenCode & " and Fk_Shift_Value = " & Shift_Value
            Sql &= " Order by Fk_Key_Value"
            ' The table is removed and then filled again under the same name, which is where
            ' Allign_Function_Key reads it from Con.Con_DataSet.
            Con.Remove_DataTable("Function_Key", False)
            Con.Fill_DataSet(Sql, "Function_Key", False)
        Catch ex As Exception
            ShowErrorMsg("ModFunctionKey", "Set_Function_Key", ex)
            ' On a query failure alignment is skipped, so the buttons keep their previous layout.
            Exit Sub
        End Try
        Allign_Function_Key(MyPanel, ScreenCode, Shift_Value)
    End Sub
    Private Sub Allign_Function_Key(ByVal MyPanel As Panel, ByVal ScreenCode As Integer, ByVal Shift_Value As Integer)
        Dim LkFtype As Integer
        LkFtype = System.Windows.Forms.FlatStyle.Standard
        MyPanel.Visible = False

        Dim Find As String
        Dim X As Single
        Dim Y As Single
        Dim W As Single
        Dim H As Single
        With CType(MyPanel.Controls("FuncKey_Type"), Button)
            Y = .Top
            ' Key buttons start at the type button's right edge, and each one overlaps its
            ' neighbour by one pixel.
            X = .Location.X + .Width - 1
            H = .Height
        End With
        ' Shares the width to the right of the type button among twelve keys, after subtracting 2
        ' for the border. Adding 12 pays back the one-pixel overlap of each key. With a panel 800
        ' wide and a type button 43 wide, (800 - 2 - 43 + 12) / 12 is about 63.9 per key.
        W = MyPanel.Width - 2
        W -= CType(MyPanel.Controls("FuncKey_Type"), Button).Width
        W += 12
        W /= 12


        For LoopVal As Integer = 1 To 12
            With CType(MyPanel.Controls("FuncKey_" & LoopVal), Button)
                .Visible = False
                .TabStop = False
                .Tag = ""
                ' Online, only the key number is matched, because the query already filtered by
                ' role and modifier. Offline, the role (or 0 for programs without a rights row)
                ' and the modifier are filtered here as well.
                If ChkOffline() = False Then
                    Con_DataView = New DataView(Con.Con_DataSet.Tables("Function_Key"), "Fk_Key_Value = " & LoopVal, "", DataViewRowState.CurrentRows)
                Else
                    Con_DataView = New DataView(Con.Con_DataSet.Tables("Function_Key"), _
                        "(Rights_Role_Code = " & Val(Login_Role) & " or Rights_Role_Code = 0)" & _
                        " and Fk_Shift_Value = " & Shift_Value & _
                        " and Fk_Key_Value = " & LoopVal, "", DataViewRowState.CurrentRows)
                End If
                ' Keys without a row stay hidden with an empty Tag and take no space, so the
                ' visible keys pack to the left.
                If Con_DataView.Count > 0 Then
                    .Location = New System.Drawing.Point(X, Y)
                    .Width = W
                    .Height = H
                    X = .Location.X + .Width - 1
                    .FlatStyle = LkFtype
                    ' Pads the key number to two digits for the image name: key 3 gives "03", and
                    ' key 12 gives "012", which is trimmed to "12".
                    Find = "0" & LoopVal
                    Find = Find.Substring(Find.Length - 2, 2)
                    .TextImageRelation = TextImageRelation.ImageBeforeText
                    .ImageAlign = ContentAlignment.MiddleLeft
                    .Image = My.Resources.ResourceManager.GetObject("Func_" & Find)
                    .Text = Con_DataView(0)("Prg_Name_Display").ToString
                    ' Tag holds the program code that Get_Function_Prg_Code returns for this key.
                    .Tag = Con_DataView(0)("Prg_Code").ToString
                    .Visible = True
                End If
            End With
        Next

        MyPanel.Visible = True

    End Sub

    Public Function Get_Function_Prg_Code(ByVal MyPanel As Panel, ByVal Key_value As Integer, ByVal ScreenCode As Integer) As Integer
        ' Returns 0 for key numbers outside 1 to 12 and when the role approval check fails. It
        ' also returns 0 for a hidden key, because its Tag is empty and Val of an empty string is
        ' 0.
        If Key_value < 1 Or Key_value > 12 Then Return 0
        If Get_Role_Admin_Approval(0, ScreenCode, Val(CType(MyPanel.Controls("FuncKey_" & Key_value), Button).Tag), Role_Rights_Dv, True) = False Then Return 0
        Return Val(CType(MyPanel.Controls("FuncKey_" & Key_value), Button).Tag)
    End Function
End Module
