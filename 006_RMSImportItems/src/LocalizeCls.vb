' Looks up culture-specific display text for enum values in a supplied ResourceManager and applies
' resource strings to a Janus grid's built-in captions. Enum lookups fall back to the member name
' whenever no resource is found or the lookup throws.
Imports System.Resources

Public Class LocalizeCls
    Private _resourceManager As ResourceManager
    Private _culture As System.Globalization.CultureInfo

    Public Sub New(ByVal culture As System.Globalization.CultureInfo, ByVal resourceManager As ResourceManager)
        _culture = culture
        _resourceManager = resourceManager
    End Sub

    Private Function Localize(ByVal value As System.Enum) As String
        ' Default to value
        Dim localization As String = Nothing
        ' The resource key is the enum type's simple name and member joined by an underscore, for
        ' example ColumnTypeEnum_TypeDate for ColumnTypeClass.ColumnTypeEnum.TypeDate.
        Dim key As String = String.Format("{0}_{1}", value.GetType.Name, value.ToString())
        Try
            ' Any exception from the lookup is swallowed and leaves localization as Nothing, which
            ' then takes the fallback below.
            localization = _resourceManager.GetString(key, _culture)
        Catch ignoreAndReturnGetTypeName As Exception
            'Ignore
        End Try

        ' fallback #1
        If localization Is Nothing Then
            localization = value.ToString()
        End If
        Return localization
    End Function

    Default Public ReadOnly Property This(ByVal valueToLocalize As System.Enum) As String
        Get
            Return Localize(valueToLocalize)
        End Get
    End Property

    ' extends localize class for more term
    Public Sub ThisByRef(ByRef value As Janus.Windows.GridEX.GridEX)
        With value
            .BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.RecordNavigator) = My.Resources.Strings.Janus_RecordNavigator
            .BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.RecordNavigatorError) = My.Resources.Strings.Janus_RecordNavigatorError
            .BuiltInTexts(Janus.Windows.GridEX.GridEXBuiltInText.GroupByBoxInfo) = My.Resources.Strings.Janus_GroupByBoxInfo
        End With
    End Sub

End Class
