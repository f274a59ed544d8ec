' Holds the import and wizard-navigation options, each exposed as a property tagged with a
' category, display name, description and numeric order for a property-browsing UI. The
' constructor fills the properties from My.Settings through ReadValues, and SaveValues copies them
' back and persists them, so the two methods must stay in step property by property. The nested
' PropertySorter, attached by the TypeConverter attribute, lists the properties by their
' PropertyOrder value and then by name, using PropertyOrderPair as the sort key and
' PropertyOrderAttribute as the source of the numbers.
Imports System.ComponentModel

''' <summary>
''' The TypeConverter attribute is what makes a property browser ask PropertySorter for the property
''' list, so without it the PropertyOrder numbers have no effect.
''' </summary>
<System.Reflection.Obfuscation(Exclude:=True, ApplyToMembers:=False), ComponentModel.TypeConverter(GetType(bcVarsCls.PropertySorter))> _
Public Class bcVarsCls

#Region "Items Section"
    ''' <summary>
    ''' Groups the seven import options, which use orders 10 to 16 so they stay together in that
    ''' sequence.
    ''' </summary>
    Protected Const CatImport As String = "Items"
    Private _CreatePOPlanner As Boolean
    <Description("Provides a section in the wizard to create a PO Planner Worksheet."), PropertyOrder(10), Category(CatImport), DisplayName("Create PO Planner")> Public Property CreatePOPlanner() As Boolean
        Get
            Return _CreatePOPlanner
        End Get
        Set(ByVal value As Boolean)
            _CreatePOPlanner = value
        End Set
    End Property

    Private _UseStoreTax As Boolean
    <Category(CatImport), Description("When creating the item, the system will use the tax configured for each store.  If false, the value being imported will be used."), PropertyOrder(11), DisplayName("Use Store Tax")> Public Property UseStoreTax() As Boolean
        Get
            Return _UseStoreTax
        End Get
        Set(ByVal value As Boolean)
            _UseStoreTax = value
        End Set
    End Property

    Private _UpdateExistingItems As Boolean
    <PropertyOrder(12), Category(CatImport), Description("If an item already exists, update the visible fields and create the necessary worksheets. Otherwise (False), do not create the items."), DisplayName("Update Existing Items")> Public Property UpdateExistingItems() As Boolean
        Get
            Return _UpdateExistingItems
        End Get
        Set(ByVal value As Boolean)
            _UpdateExistingItems = value
        End Set
    End Property

    Private _DeletePreviousAlias As Boolean
    <Category(CatImport), Description("When updating an existing item, leave only the specified alias and remove the old ones. If False, the specified alias will be added to the existing list."), PropertyOrder(13), DisplayName("Delete Previous Alias")> Public Property DeletePreviousAlias() As Boolean
        Get
            Return _DeletePreviousAlias
        End Get
        Set(ByVal value As Boolean)
            _DeletePreviousAlias = value
        End Set
    End Property

    Private _CreateNewDepartments As Boolean
    <PropertyOrder(14), Description("Create the department if it does not exist.  If false, the item will not be imported until the department has been created.  NOTE: Department match is done by NAME."), Category(CatImport), DisplayName("Create New Departments")> Public Property CreateNewDepartments() As Boolean
        Get
            Return _CreateNewDepartments
        End Get
        Set(ByVal value As Boolean)
            _CreateNewDepartments = value
        End Set
    End Property

    Private _BlockItemWithZeroPrice As Boolean
    <Category(CatImport), Description("Block the import of those items where the price is less than or equal to zero. If false, price will not be validated."), PropertyOrder(15), DisplayName("Block Items with Zero Price")> Public Property BlockItemWithZeroPrice() As Boolean
        Get
            Return _BlockItemWithZeroPrice
        End Get
        Set(ByVal value As Boolean)
            _BlockItemWithZeroPrice = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as the enum here but stored in the settings as a number, converted in ReadValues and
    ''' SaveValues.
    ''' </summary>
    Private _DefaultBarcodeFormat As MainModule.enumBarcodeFormat
    <PropertyOrder(16), Category(CatImport), Description("Select the default Barcode Format."), DisplayName("Default Barcode Format")> Public Property DefaultBarcodeFormat() As MainModule.enumBarcodeFormat
        Get
            Return _DefaultBarcodeFormat
        End Get
        Set(ByVal value As MainModule.enumBarcodeFormat)
            _DefaultBarcodeFormat = value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' The navigation options use orders 20 to 22, above the import range of 10 to 16.
    ''' </summary>
    Protected Const CatNav As String = "Navigation"
#Region "Settings Section"
    Private _DisplayTabWelcome As Boolean
    <DisplayName("Display Welcome"), Category(CatNav), PropertyOrder(20), Description("Display the welcome screen.")> Public Property DisplayTabWelcome() As Boolean
        Get
            Return _DisplayTabWelcome
        End Get
        Set(ByVal value As Boolean)
            _DisplayTabWelcome = value
        End Set
    End Property

    Private _DisplayTabFinish As Boolean
    <Description("Display the summary of the actions that will be performed."), PropertyOrder(21), Category(CatNav), DisplayName("Display Summary")> Public Property DisplayTabFinish() As Boolean
        Get
            Return _DisplayTabFinish
        End Get
        Set(ByVal value As Boolean)
            _DisplayTabFinish = value
        End Set
    End Property

    Private _RestartWizard As Boolean
    <PropertyOrder(22), Description("Restart the new item wizard after it has completed."), Category(CatNav), DisplayName("Restart Wizard")> Public Property RestartWizard() As Boolean
        Get
            Return _RestartWizard
        End Get
        Set(ByVal value As Boolean)
            _RestartWizard = value
        End Set
    End Property

    ''' <summary>
    ''' Copies each persisted setting into the matching property; any error goes to HandleError with
    ''' this method's name, and properties assigned before the failing line keep their new values
    ''' while later ones keep their previous values.
    ''' </summary>
    Public Sub ReadValues()
        Try
            ' Reload discards in-memory setting changes that were never saved, so the properties
            ' reflect what is persisted.
            With My.Settings
                'Items 
                Call .Reload()
                CreatePOPlanner = .CreatePOPlanner
                UseStoreTax = .UseStoreTax
                UpdateExistingItems = .UpdateExistingItems
                DeletePreviousAlias = .DeletePreviousAlias
                CreateNewDepartments = .CreateNewDepartments
                BlockItemWithZeroPrice = .BlockItemWithZeroPrice
                ' CType does not check the number against the enum members, so a stored value with
                ' no matching member is still accepted.
                DefaultBarcodeFormat = CType(.DefaultBarcodeFormat, MainModule.enumBarcodeFormat)
                'Settings values 
                DisplayTabWelcome = .DisplayTabWelcome
                DisplayTabFinish = .DisplayTabFinish
                'Restart wizard 
                RestartWizard = .RestartWizard
            End With
        Catch ex As System.Exception
            HandleError(ex, Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Has no error handling, so a failure while assigning or saving reaches the caller.
    ''' </summary>
    Public Sub SaveValues()

        With My.Settings
            'Items values 
            .CreatePOPlanner = Me.CreatePOPlanner
            .UseStoreTax = Me.UseStoreTax
            .UpdateExistingItems = Me.UpdateExistingItems
            .DeletePreviousAlias = Me.DeletePreviousAlias
            .CreateNewDepartments = Me.CreateNewDepartments
            .BlockItemWithZeroPrice = Me.BlockItemWithZeroPrice
            ' CShort is the reverse of the CType in ReadValues; the two conversions must change
            ' together if the setting's type changes.
            .DefaultBarcodeFormat = CShort(Me.DefaultBarcodeFormat)
            'Settings values 
            .DisplayTabWelcome = Me.DisplayTabWelcome
            .DisplayTabFinish = Me.DisplayTabFinish
            'Restart wizard 
            .RestartWizard = Me.RestartWizard
            ' Without Save the values stay in memory only, and the Reload in ReadValues would
            ' throw them away.
            .Save()
        End With

    End Sub

#End Region

    ''' <summary>
    ''' Each new instance starts from the persisted settings, so it sees only what an earlier
    ''' instance saved.
    ''' </summary>
    Public Sub New()
        Call ReadValues()
    End Sub

    ''' <summary>
    ''' Type converter that orders the properties of bcVarsCls by their PropertyOrder value and then
    ''' by name.
    ''' </summary>
    Public Class PropertySorter
        Inherits ComponentModel.ExpandableObjectConverter

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returning True makes the property browser call GetProperties below for the list to show.
        ''' </summary>
        Public Overrides Function GetPropertiesSupported(ByVal context As ComponentModel.ITypeDescriptorContext) As Boolean
            'Say that we do support sorting 
            Return True
        End Function

        ''' <summary>
        ''' Builds a list of property names sorted by PropertyOrderPair, then has the collection
        ''' reorder itself by that list.
        ''' </summary>
        Public Overrides Function GetProperties(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal value As Object, ByVal attributes As Attribute()) As System.ComponentModel.PropertyDescriptorCollection
            'Get the collection of properties 
            Dim pdc As ComponentModel.PropertyDescriptorCollection = ComponentModel.TypeDescriptor.GetProperties(value, attributes)
            'Create an array list for storing the PropertyDescriptors 
            Dim arrayList As New ArrayList
            Dim oPropDesc As ComponentModel.PropertyDescriptor
            Dim tPropOrdAtt As bcVarsCls.PropertyOrderAttribute
            'For each PropertyDescriptor record its value in the ArrayList 
            For Each oPropDesc In pdc
                'Get the PropertyOrderAttribute for each property.
                Dim attr As Attribute = oPropDesc.Attributes(GetType(bcVarsCls.PropertyOrderAttribute))
                ' A property without the attribute gets order 0, so it comes before every ordered
                ' property here (all at 10 or above), in alphabetical order among the others at 0.
                If (attr IsNot Nothing) Then
                    'Add to the ArrayList 
                    tPropOrdAtt = attr
                    arrayList.Add(New bcVarsCls.PropertyOrderPair(oPropDesc.Name, tPropOrdAtt.Order))
                Else
                    'No order specified just add the name of the property to the ArrayList 
                    arrayList.Add(New bcVarsCls.PropertyOrderPair(oPropDesc.Name, 0))
                End If

            Next

            'Sort the ArrayList 
            arrayList.Sort()
            'Create a list of strings in the order of the PropertyOrderAttributes 
                Dim propertyOrder As New ArrayList
                'Add the properties 
                For Each obj As bcVarsCls.PropertyOrderPair In arrayList
                    ' Every property is added, so the names array passed to Sort covers the whole
                    ' collection and fixes its full order.
                    propertyOrder.Add(obj.Name)
                Next
            'Pass in the ordered list for the PropertyDescriptorCollection to sort by 
            Return pdc.Sort(CType(propertyOrder.ToArray(GetType(String)), String()))
        End Function

    End Class

    ''' <summary>
    ''' Carries the integer given in a property's attribute; GetProperties reads it through Order.
    ''' </summary>
    Public Class PropertyOrderAttribute
        Inherits Attribute

        Private _order As Integer
        Public Sub New(ByVal order As Integer)
            _order = order
        End Sub
        Public ReadOnly Property Order() As Integer
            Get
                Return _order
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Sort key pairing a property's name with its order; the name is the code name, not the
    ''' DisplayName.
    ''' </summary>
    Public Class PropertyOrderPair
        Implements IComparable

        Private _order As Integer
        Private _name As String
        Public Sub New(ByVal name As String, ByVal order As Integer)
            _order = order
            _name = name
        End Sub
        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property
        ''' <summary>
        ''' Lower order sorts first: for (DisplayTabWelcome, 20) against (UseStoreTax, 11),
        ''' otherOrder 11 is less than 20, so the result is 1 and DisplayTabWelcome comes after.
        ''' Equal orders fall back to String.Compare on the names. The argument must be a
        ''' PropertyOrderPair, and the list sorted in GetProperties holds only these.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Dim otherOrder As Integer = CType(obj, PropertyOrderPair)._order
            If otherOrder = _order Then
                'Sort the PropertyOrder values alphabetically if they hold the same value 
                Dim otherName As String = CType(obj, PropertyOrderPair)._name
                Return String.Compare(_name, otherName)
            ElseIf otherOrder > _order Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class
End Class
