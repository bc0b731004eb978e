''' <summary>
''' Provides a Properties-window drop-down for choosing which corners are rounded. GetEditStyle
''' requests a drop-down. EditValue fills a CheckedListBox with one item per corner, shows it
''' through the designer's editor service, and then ORs the checked item names back into a Corners
''' value. The starting check marks come from the RoundCorners of the TPButton being edited, not
''' from the value argument. If the value is not Corners, or there is no provider or editor service,
''' the value is returned unchanged.
''' </summary>
Public Class RoundCornersEditor
    Inherits System.Drawing.Design.UITypeEditor
    Public Overrides Function GetEditStyle(ByVal context As _
      System.ComponentModel.ITypeDescriptorContext) _
      As System.Drawing.Design.UITypeEditorEditStyle
        Return System.Drawing.Design.UITypeEditorEditStyle.DropDown
    End Function

    Public Overrides Function EditValue(ByVal context As  _
      System.ComponentModel.ITypeDescriptorContext, ByVal  _
      provider As System.IServiceProvider, ByVal value As Object)  _
      As Object
        ' Uses the IWindowsFormsEditorService to display a  
        ' drop-down UI in the Properties window.  
        If (TypeOf value Is Corners) Then
            ' With no provider there is no designer host, so no drop-down can be shown.
            If (Not (provider Is Nothing)) Then
                Dim edSvc As System.Windows.Forms.Design. _
                  IWindowsFormsEditorService = CType( _
                  provider.GetService(GetType(System.Windows. _
                  Forms.Design.IWindowsFormsEditorService)),  _
                  System.Windows.Forms.Design.IWindowsFormsEditorService)

                If (Not (edSvc Is Nothing)) Then
                    ' Create an instance of the UI editor.  
                    Dim selectionControl As New System.Windows.Forms.CheckedListBox()
                    Dim flags As Corners
                    With selectionControl
                        .BorderStyle = System.Windows.Forms. _
                          BorderStyle.None

                        ' Make the list of values to choose from.  
                        .CheckOnClick = True
                        ' Each item starts checked when its bit is set in the button's current
                        ' RoundCorners. This cast needs context to be non-null and its Instance to
                        ' be a TPButton.
                        .Items.Add("TopLeft", (CType( _
                          context.Instance, TPButton). _
                          RoundCorners And Corners.TopLeft) _
                          = Corners.TopLeft)
                        .Items.Add("TopRight", (CType( _
                          context.Instance, TPButton). _
                          RoundCorners And Corners.TopRight) _
                          = Corners.TopRight)
                        .Items.Add("BottomLeft", (CType( _
                          context.Instance, TPButton). _
                          RoundCorners And Corners.BottomLeft) _
                          = Corners.BottomLeft)
                        .Items.Add("BottomRight", (CType( _
                          context.Instance, TPButton). _
                          RoundCorners And Corners.BottomRight) _
                          = Corners.BottomRight)
                        ' Display the UI editor.  
                        edSvc.DropDownControl(selectionControl)
                        ' DropDownControl returns only after the drop-down closes, so CheckedItems
                        ' now holds the user's final choice.
                        For Each o As Object In selectionControl.CheckedItems
                            ' The item texts match the enum member names, so Enum.Parse turns each
                            ' checked string back into its flag. For example, checking TopLeft and
                            ' BottomRight yields TopLeft Or BottomRight, and checking nothing
                            ' leaves flags at zero.
                            flags = flags Or CType([Enum].Parse(GetType(Corners), o.ToString), Corners)
                        Next
                        ' Dispose of the UI editor in order to release system resources associated with this object.
                        selectionControl.Dispose()
                        edSvc.CloseDropDown()
                        ' Return the new value.  
                        Return flags
                    End With
                End If
            End If
        End If
        Return value
    End Function
End Class
