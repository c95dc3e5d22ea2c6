''' <summary>
''' Static functions, modules and members that apply to the Attributer class
''' </summary>
''' <remarks></remarks>
Module Functions


  ''' <summary>
  ''' The customer number comes from the license in order center mode, and from the settings
  ''' otherwise.
  ''' </summary>
  Public Function GetCustomerNumber() As String
    On Error GoTo procError

    Dim rVal As String = Nothing

    Dim lc As Interfaces.CatalogManager.ILicense = EltaVex.QuickQuote.MyQuickQuoteContainerProperty.QQContainer.CatalogManager.License

    If lc.OrderCenterMode Then
      rVal = lc.CurrentCustomerNumber
    Else
      rVal = EltaVex.QuickQuote.MyQuickQuoteContainerProperty.QQContainer.Settings.CustNum
    End If

    lc = Nothing
    ' Numeric values shorter than six characters are zero-padded, so "4521" becomes "004521";
    ' other values are returned unchanged.
    If IsNumeric(rVal) Then
      If Len(rVal) < 6 Then
        rVal = rVal.PadLeft(6, "0"c)
      End If
    End If

    Return rVal

procError:
    ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise ErrorIn
    ' reports the error.
    If HuntERR31.HuntERR31.ErrMustStop() Then
      Resume
    End If
    HuntERR31.HuntERR31.ErrorIn("Functions.GetCustomerNumber", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

End Module
