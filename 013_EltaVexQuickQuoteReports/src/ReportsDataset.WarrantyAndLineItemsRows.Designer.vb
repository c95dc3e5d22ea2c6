Partial Public Class ReportsDataset
    Inherits Global.System.Data.DataSet

    Partial Public Class tblWarrantyRow
        Inherits Global.System.Data.DataRow

        Private tabletblWarranty As tblWarrantyDataTable

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Image() As String
            Get
                Return CType(Me(Me.tabletblWarranty.ImageColumn), String)
            End Get
            Set(value As String)
                Me(Me.tabletblWarranty.ImageColumn) = value
            End Set
        End Property

    End Class

    Partial Public Class tblLineItemsRow
        Inherits Global.System.Data.DataRow

        Private tabletblLineItems As tblLineItemsDataTable

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Friend Sub New(rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tabletblLineItems = CType(Me.Table, tblLineItemsDataTable)
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property LineCount() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.LineCountColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LineCount' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.LineCountColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Location() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.LocationColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Location' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.LocationColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property BookCode() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.BookCodeColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BookCode' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.BookCodeColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Qty() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.QtyColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Qty' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.QtyColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property PrintSizeInfo() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.PrintSizeInfoColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PrintSizeInfo' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.PrintSizeInfoColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Detail01() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.Detail01Column), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Detail01' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.Detail01Column) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property PrintDetails() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.PrintDetailsColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PrintDetails' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.PrintDetailsColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property DrawingNumber() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.DrawingNumberColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DrawingNumber' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.DrawingNumberColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Sku() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.SkuColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sku' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.SkuColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property PevPdv() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.PevPdvColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PevPdv' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.PevPdvColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property LineItemComments() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.LineItemCommentsColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'LineItemComments' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.LineItemCommentsColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property ComponentDescription() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.ComponentDescriptionColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ComponentDescription' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.ComponentDescriptionColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property UnitPrice() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.UnitPriceColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'UnitPrice' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.UnitPriceColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property ComponentUnitPrice() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.ComponentUnitPriceColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ComponentUnitPrice' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.ComponentUnitPriceColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property NetPrice() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.NetPriceColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'NetPrice' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.NetPriceColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property ComponentNetPrice() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.ComponentNetPriceColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ComponentNetPrice' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.ComponentNetPriceColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property UnitExtendedPrice() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.UnitExtendedPriceColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'UnitExtendedPrice' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.UnitExtendedPriceColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property ComponentExtPrice() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.ComponentExtPriceColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ComponentExtPrice' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.ComponentExtPriceColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property Scale() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.ScaleColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Scale' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.ScaleColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property imgCurrentLine() As Byte()
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.imgCurrentLineColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'imgCurrentLine' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As Byte())
                Me(Me.tabletblLineItems.imgCurrentLineColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property imgLineItem() As Byte()
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.imgLineItemColumn), Byte())
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'imgLineItem' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As Byte())
                Me(Me.tabletblLineItems.imgLineItemColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property PriceValidMessage() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.PriceValidMessageColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PriceValidMessage' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.PriceValidMessageColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property ItemID() As String
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.ItemIDColumn), String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ItemID' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As String)
                Me(Me.tabletblLineItems.ItemIDColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property IsContinuousMull() As Boolean
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.IsContinuousMullColumn), Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'IsContinuousMull' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As Boolean)
                Me(Me.tabletblLineItems.IsContinuousMullColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property ShowCurrentLineImage() As Boolean
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.ShowCurrentLineImageColumn), Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ShowCurrentLineImage' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As Boolean)
                Me(Me.tabletblLineItems.ShowCurrentLineImageColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Property ShowLineItemImage() As Boolean
            Get
                Try
                    Return CType(Me(Me.tabletblLineItems.ShowLineItemImageColumn), Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ShowLineItemImage' in table 'tblLineItems' is DBNull.", e)
                End Try
            End Get
            Set(value As Boolean)
                Me(Me.tabletblLineItems.ShowLineItemImageColumn) = value
            End Set
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsLineCountNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.LineCountColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetLineCountNull()
            Me(Me.tabletblLineItems.LineCountColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsLocationNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.LocationColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetLocationNull()
            Me(Me.tabletblLineItems.LocationColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsBookCodeNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.BookCodeColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetBookCodeNull()
            Me(Me.tabletblLineItems.BookCodeColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsQtyNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.QtyColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetQtyNull()
            Me(Me.tabletblLineItems.QtyColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsPrintSizeInfoNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.PrintSizeInfoColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetPrintSizeInfoNull()
            Me(Me.tabletblLineItems.PrintSizeInfoColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsDetail01Null() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.Detail01Column)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetDetail01Null()
            Me(Me.tabletblLineItems.Detail01Column) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsPrintDetailsNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.PrintDetailsColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetPrintDetailsNull()
            Me(Me.tabletblLineItems.PrintDetailsColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsDrawingNumberNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.DrawingNumberColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetDrawingNumberNull()
            Me(Me.tabletblLineItems.DrawingNumberColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsSkuNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.SkuColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetSkuNull()
            Me(Me.tabletblLineItems.SkuColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsPevPdvNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.PevPdvColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetPevPdvNull()
            Me(Me.tabletblLineItems.PevPdvColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsLineItemCommentsNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.LineItemCommentsColumn)
        End Function

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Sub SetLineItemCommentsNull()
            Me(Me.tabletblLineItems.LineItemCommentsColumn) = Global.System.Convert.DBNull
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")> _
        Public Function IsComponentDescriptionNull() As Boolean
            Return Me.IsNull(Me.tabletblLineItems.ComponentDescriptionColumn)
        End Function

    End Class

End Class
