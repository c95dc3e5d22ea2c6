Option Strict On
Option Explicit On


Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
    Friend Class I18nFLineItemProperties

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")> _
        Friend Sub New()
            MyBase.New()
        End Sub

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("EltaVex.QuickQuote.UserInterface.I18nFLineItemProperties", GetType(I18nFLineItemProperties).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend Shared ReadOnly Property AnotherLineItemAlreadyHasThisDoorCodePleaseMakeSureTheDoorCodesAreDistinct() As String
            Get
                Return ResourceManager.GetString("AnotherLineItemAlreadyHasThisDoorCodePleaseMakeSureTheDoorCodesAreDistinct", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CommentTabOrderMessage() As String
            Get
                Return ResourceManager.GetString("CommentTabOrderMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CommentTabQuoteMessage() As String
            Get
                Return ResourceManager.GetString("CommentTabQuoteMessage", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property DoorCode() As String
            Get
                Return ResourceManager.GetString("DoorCode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterANumericValueFor_0_() As String
            Get
                Return ResourceManager.GetString("PleaseEnterANumericValueFor_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterANumericValueForTheQuantity() As String
            Get
                Return ResourceManager.GetString("PleaseEnterANumericValueForTheQuantity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseEnterOrSelectADoorCodeForThisLineItem() As String
            Get
                Return ResourceManager.GetString("PleaseEnterOrSelectADoorCodeForThisLineItem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseUseAPositiveValueForTheQuantity() As String
            Get
                Return ResourceManager.GetString("PleaseUseAPositiveValueForTheQuantity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseUseAValueThatIsGreaterThan200ButLessThan100For_0_() As String
            Get
                Return ResourceManager.GetString("PleaseUseAValueThatIsGreaterThan200ButLessThan100For_0_", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PleaseUseAWholeNumberForTheQuantity() As String
            Get
                Return ResourceManager.GetString("PleaseUseAWholeNumberForTheQuantity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ThisDoorCodeIsNotValid() As String
            Get
                Return ResourceManager.GetString("ThisDoorCodeIsNotValid", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
