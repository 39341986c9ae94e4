Option Strict Off
Option Explicit On

Namespace Inventory
'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("DataSet1"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Public Class DataSet1
    Inherits Global.System.Data.DataSet
    
    Private tablesandrep As sandrepDataTable
    
    Private tableOsandRep As OsandRepDataTable
    
    Private tableitems As itemsDataTable
    
    Private tablertnsandrep As rtnsandrepDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("sandrep")) Is Nothing) Then
                MyBase.Tables.Add(New sandrepDataTable(ds.Tables("sandrep")))
            End If
            If (Not (ds.Tables("OsandRep")) Is Nothing) Then
                MyBase.Tables.Add(New OsandRepDataTable(ds.Tables("OsandRep")))
            End If
            If (Not (ds.Tables("items")) Is Nothing) Then
                MyBase.Tables.Add(New itemsDataTable(ds.Tables("items")))
            End If
            If (Not (ds.Tables("rtnsandrep")) Is Nothing) Then
                MyBase.Tables.Add(New rtnsandrepDataTable(ds.Tables("rtnsandrep")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property sandrep() As sandrepDataTable
        Get
            Return Me.tablesandrep
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property OsandRep() As OsandRepDataTable
        Get
            Return Me.tableOsandRep
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property items() As itemsDataTable
        Get
            Return Me.tableitems
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property rtnsandrep() As rtnsandrepDataTable
        Get
            Return Me.tablertnsandrep
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As DataSet1 = CType(MyBase.Clone,DataSet1)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("sandrep")) Is Nothing) Then
                MyBase.Tables.Add(New sandrepDataTable(ds.Tables("sandrep")))
            End If
            If (Not (ds.Tables("OsandRep")) Is Nothing) Then
                MyBase.Tables.Add(New OsandRepDataTable(ds.Tables("OsandRep")))
            End If
            If (Not (ds.Tables("items")) Is Nothing) Then
                MyBase.Tables.Add(New itemsDataTable(ds.Tables("items")))
            End If
            If (Not (ds.Tables("rtnsandrep")) Is Nothing) Then
                MyBase.Tables.Add(New rtnsandrepDataTable(ds.Tables("rtnsandrep")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablesandrep = CType(MyBase.Tables("sandrep"),sandrepDataTable)
        If (initTable = true) Then
            If (Not (Me.tablesandrep) Is Nothing) Then
                Me.tablesandrep.InitVars
            End If
        End If
        Me.tableOsandRep = CType(MyBase.Tables("OsandRep"),OsandRepDataTable)
        If (initTable = true) Then
            If (Not (Me.tableOsandRep) Is Nothing) Then
                Me.tableOsandRep.InitVars
            End If
        End If
        Me.tableitems = CType(MyBase.Tables("items"),itemsDataTable)
        If (initTable = true) Then
            If (Not (Me.tableitems) Is Nothing) Then
                Me.tableitems.InitVars
            End If
        End If
        Me.tablertnsandrep = CType(MyBase.Tables("rtnsandrep"),rtnsandrepDataTable)
        If (initTable = true) Then
            If (Not (Me.tablertnsandrep) Is Nothing) Then
                Me.tablertnsandrep.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "DataSet1"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/DataSet1.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tablesandrep = New sandrepDataTable()
        MyBase.Tables.Add(Me.tablesandrep)
        Me.tableOsandRep = New OsandRepDataTable()
        MyBase.Tables.Add(Me.tableOsandRep)
        Me.tableitems = New itemsDataTable()
        MyBase.Tables.Add(Me.tableitems)
        Me.tablertnsandrep = New rtnsandrepDataTable()
        MyBase.Tables.Add(Me.tablertnsandrep)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializesandrep() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeOsandRep() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeitems() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializertnsandrep() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As DataSet1 = New DataSet1()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
    
    Public Delegate Sub sandrepRowChangeEventHandler(ByVal sender As Object, ByVal e As sandrepRowChangeEvent)
    
    Public Delegate Sub OsandRepRowChangeEventHandler(ByVal sender As Object, ByVal e As OsandRepRowChangeEvent)
    
    Public Delegate Sub itemsRowChangeEventHandler(ByVal sender As Object, ByVal e As itemsRowChangeEvent)
    
    Public Delegate Sub rtnsandrepRowChangeEventHandler(ByVal sender As Object, ByVal e As rtnsandrepRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class sandrepDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnSandNum As Global.System.Data.DataColumn
        
        Private columnGrn As Global.System.Data.DataColumn
        
        Private columnInDate As Global.System.Data.DataColumn
        
        Private columnSuppName As Global.System.Data.DataColumn
        
        Private columnInvName As Global.System.Data.DataColumn
        
        Private columnSubName As Global.System.Data.DataColumn
        
        Private columnSubCode As Global.System.Data.DataColumn
        
        Private columnQlty As Global.System.Data.DataColumn
        
        Private columnQuan As Global.System.Data.DataColumn
        
        Private columnAmount As Global.System.Data.DataColumn
        
        Private columnSdesc As Global.System.Data.DataColumn
        
        Private columnTrn As Global.System.Data.DataColumn
        
        Private columnPrice As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "sandrep"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SandNumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSandNum
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property GrnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrn
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property InDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SuppNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSuppName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property InvNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInvName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SubNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SubCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property QltyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQlty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property QuanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuan
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property AmountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAmount
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SdescColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSdesc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TrnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTrn
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPrice
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As sandrepRow
            Get
                Return CType(Me.Rows(index),sandrepRow)
            End Get
        End Property
        
        Public Event sandrepRowChanging As sandrepRowChangeEventHandler
        
        Public Event sandrepRowChanged As sandrepRowChangeEventHandler
        
        Public Event sandrepRowDeleting As sandrepRowChangeEventHandler
        
        Public Event sandrepRowDeleted As sandrepRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddsandrepRow(ByVal row As sandrepRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddsandrepRow(ByVal SandNum As String, ByVal Grn As String, ByVal InDate As String, ByVal SuppName As String, ByVal InvName As String, ByVal SubName As String, ByVal SubCode As String, ByVal Qlty As String, ByVal Quan As Integer, ByVal Amount As Integer, ByVal Sdesc As String, ByVal Price As Decimal) As sandrepRow
            Dim rowsandrepRow As sandrepRow = CType(Me.NewRow,sandrepRow)
            Dim columnValuesArray() As Object = New Object() {SandNum, Grn, InDate, SuppName, InvName, SubName, SubCode, Qlty, Quan, Amount, Sdesc, Nothing, Price}
            rowsandrepRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowsandrepRow)
            Return rowsandrepRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByTrn(ByVal Trn As Integer) As sandrepRow
            Return CType(Me.Rows.Find(New Object() {Trn}),sandrepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As sandrepDataTable = CType(MyBase.Clone,sandrepDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New sandrepDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnSandNum = MyBase.Columns("SandNum")
            Me.columnGrn = MyBase.Columns("Grn")
            Me.columnInDate = MyBase.Columns("InDate")
            Me.columnSuppName = MyBase.Columns("SuppName")
            Me.columnInvName = MyBase.Columns("InvName")
            Me.columnSubName = MyBase.Columns("SubName")
            Me.columnSubCode = MyBase.Columns("SubCode")
            Me.columnQlty = MyBase.Columns("Qlty")
            Me.columnQuan = MyBase.Columns("Quan")
            Me.columnAmount = MyBase.Columns("Amount")
            Me.columnSdesc = MyBase.Columns("Sdesc")
            Me.columnTrn = MyBase.Columns("Trn")
            Me.columnPrice = MyBase.Columns("Price")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnSandNum = New Global.System.Data.DataColumn("SandNum", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSandNum)
            Me.columnGrn = New Global.System.Data.DataColumn("Grn", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrn)
            Me.columnInDate = New Global.System.Data.DataColumn("InDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInDate)
            Me.columnSuppName = New Global.System.Data.DataColumn("SuppName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSuppName)
            Me.columnInvName = New Global.System.Data.DataColumn("InvName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInvName)
            Me.columnSubName = New Global.System.Data.DataColumn("SubName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubName)
            Me.columnSubCode = New Global.System.Data.DataColumn("SubCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubCode)
            Me.columnQlty = New Global.System.Data.DataColumn("Qlty", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQlty)
            Me.columnQuan = New Global.System.Data.DataColumn("Quan", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuan)
            Me.columnAmount = New Global.System.Data.DataColumn("Amount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAmount)
            Me.columnSdesc = New Global.System.Data.DataColumn("Sdesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSdesc)
            Me.columnTrn = New Global.System.Data.DataColumn("Trn", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTrn)
            Me.columnPrice = New Global.System.Data.DataColumn("Price", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPrice)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnTrn}, true))
            Me.columnSandNum.MaxLength = 50
            Me.columnGrn.MaxLength = 50
            Me.columnInDate.MaxLength = 50
            Me.columnSuppName.MaxLength = 536870910
            Me.columnInvName.MaxLength = 536870910
            Me.columnSubName.MaxLength = 536870910
            Me.columnSubCode.MaxLength = 50
            Me.columnQlty.MaxLength = 50
            Me.columnSdesc.MaxLength = 536870910
            Me.columnTrn.AutoIncrement = true
            Me.columnTrn.AllowDBNull = false
            Me.columnTrn.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewsandrepRow() As sandrepRow
            Return CType(Me.NewRow,sandrepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New sandrepRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(sandrepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.sandrepRowChangedEvent) Is Nothing) Then
                RaiseEvent sandrepRowChanged(Me, New sandrepRowChangeEvent(CType(e.Row,sandrepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.sandrepRowChangingEvent) Is Nothing) Then
                RaiseEvent sandrepRowChanging(Me, New sandrepRowChangeEvent(CType(e.Row,sandrepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.sandrepRowDeletedEvent) Is Nothing) Then
                RaiseEvent sandrepRowDeleted(Me, New sandrepRowChangeEvent(CType(e.Row,sandrepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.sandrepRowDeletingEvent) Is Nothing) Then
                RaiseEvent sandrepRowDeleting(Me, New sandrepRowChangeEvent(CType(e.Row,sandrepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovesandrepRow(ByVal row As sandrepRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DataSet1 = New DataSet1()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "sandrepDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class OsandRepDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnSandNum As Global.System.Data.DataColumn
        
        Private columnInDate As Global.System.Data.DataColumn
        
        Private columnRecName As Global.System.Data.DataColumn
        
        Private columnSubName As Global.System.Data.DataColumn
        
        Private columnSubCode As Global.System.Data.DataColumn
        
        Private columnQlty As Global.System.Data.DataColumn
        
        Private columnQuan As Global.System.Data.DataColumn
        
        Private columnAmount As Global.System.Data.DataColumn
        
        Private columnSdesc As Global.System.Data.DataColumn
        
        Private columnTrn As Global.System.Data.DataColumn
        
        Private columnprice As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "OsandRep"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SandNumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSandNum
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property InDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property RecNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRecName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SubNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SubCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property QltyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQlty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property QuanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuan
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property AmountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAmount
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SdescColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSdesc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TrnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTrn
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property priceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnprice
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As OsandRepRow
            Get
                Return CType(Me.Rows(index),OsandRepRow)
            End Get
        End Property
        
        Public Event OsandRepRowChanging As OsandRepRowChangeEventHandler
        
        Public Event OsandRepRowChanged As OsandRepRowChangeEventHandler
        
        Public Event OsandRepRowDeleting As OsandRepRowChangeEventHandler
        
        Public Event OsandRepRowDeleted As OsandRepRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddOsandRepRow(ByVal row As OsandRepRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddOsandRepRow(ByVal SandNum As String, ByVal InDate As Date, ByVal RecName As String, ByVal SubName As String, ByVal SubCode As String, ByVal Qlty As String, ByVal Quan As Integer, ByVal Amount As Integer, ByVal Sdesc As String, ByVal price As Decimal) As OsandRepRow
            Dim rowOsandRepRow As OsandRepRow = CType(Me.NewRow,OsandRepRow)
            Dim columnValuesArray() As Object = New Object() {SandNum, InDate, RecName, SubName, SubCode, Qlty, Quan, Amount, Sdesc, Nothing, price}
            rowOsandRepRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowOsandRepRow)
            Return rowOsandRepRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByTrn(ByVal Trn As Integer) As OsandRepRow
            Return CType(Me.Rows.Find(New Object() {Trn}),OsandRepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As OsandRepDataTable = CType(MyBase.Clone,OsandRepDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New OsandRepDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnSandNum = MyBase.Columns("SandNum")
            Me.columnInDate = MyBase.Columns("InDate")
            Me.columnRecName = MyBase.Columns("RecName")
            Me.columnSubName = MyBase.Columns("SubName")
            Me.columnSubCode = MyBase.Columns("SubCode")
            Me.columnQlty = MyBase.Columns("Qlty")
            Me.columnQuan = MyBase.Columns("Quan")
            Me.columnAmount = MyBase.Columns("Amount")
            Me.columnSdesc = MyBase.Columns("Sdesc")
            Me.columnTrn = MyBase.Columns("Trn")
            Me.columnprice = MyBase.Columns("price")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnSandNum = New Global.System.Data.DataColumn("SandNum", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSandNum)
            Me.columnInDate = New Global.System.Data.DataColumn("InDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInDate)
            Me.columnRecName = New Global.System.Data.DataColumn("RecName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRecName)
            Me.columnSubName = New Global.System.Data.DataColumn("SubName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubName)
            Me.columnSubCode = New Global.System.Data.DataColumn("SubCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubCode)
            Me.columnQlty = New Global.System.Data.DataColumn("Qlty", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQlty)
            Me.columnQuan = New Global.System.Data.DataColumn("Quan", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuan)
            Me.columnAmount = New Global.System.Data.DataColumn("Amount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAmount)
            Me.columnSdesc = New Global.System.Data.DataColumn("Sdesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSdesc)
            Me.columnTrn = New Global.System.Data.DataColumn("Trn", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTrn)
            Me.columnprice = New Global.System.Data.DataColumn("price", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnprice)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnTrn}, true))
            Me.columnSandNum.MaxLength = 50
            Me.columnRecName.MaxLength = 536870910
            Me.columnSubName.MaxLength = 536870910
            Me.columnSubCode.MaxLength = 50
            Me.columnQlty.MaxLength = 50
            Me.columnSdesc.MaxLength = 536870910
            Me.columnTrn.AutoIncrement = true
            Me.columnTrn.AllowDBNull = false
            Me.columnTrn.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewOsandRepRow() As OsandRepRow
            Return CType(Me.NewRow,OsandRepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New OsandRepRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(OsandRepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.OsandRepRowChangedEvent) Is Nothing) Then
                RaiseEvent OsandRepRowChanged(Me, New OsandRepRowChangeEvent(CType(e.Row,OsandRepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.OsandRepRowChangingEvent) Is Nothing) Then
                RaiseEvent OsandRepRowChanging(Me, New OsandRepRowChangeEvent(CType(e.Row,OsandRepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.OsandRepRowDeletedEvent) Is Nothing) Then
                RaiseEvent OsandRepRowDeleted(Me, New OsandRepRowChangeEvent(CType(e.Row,OsandRepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.OsandRepRowDeletingEvent) Is Nothing) Then
                RaiseEvent OsandRepRowDeleting(Me, New OsandRepRowChangeEvent(CType(e.Row,OsandRepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveOsandRepRow(ByVal row As OsandRepRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DataSet1 = New DataSet1()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "OsandRepDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemsDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnكود_الصنف As Global.System.Data.DataColumn
        
        Private columnاسم_الصنف As Global.System.Data.DataColumn
        
        Private columnاسم_المورد As Global.System.Data.DataColumn
        
        Private columnالمخزن As Global.System.Data.DataColumn
        
        Private columnالسعر As Global.System.Data.DataColumn
        
        Private columnالكمية As Global.System.Data.DataColumn
        
        Private columnالنهائي As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "items"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property كود_الصنفColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnكود_الصنف
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property اسم_الصنفColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnاسم_الصنف
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property اسم_الموردColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnاسم_المورد
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property المخزنColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnالمخزن
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property السعرColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnالسعر
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property الكميةColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnالكمية
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property النهائيColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnالنهائي
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As itemsRow
            Get
                Return CType(Me.Rows(index),itemsRow)
            End Get
        End Property
        
        Public Event itemsRowChanging As itemsRowChangeEventHandler
        
        Public Event itemsRowChanged As itemsRowChangeEventHandler
        
        Public Event itemsRowDeleting As itemsRowChangeEventHandler
        
        Public Event itemsRowDeleted As itemsRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AdditemsRow(ByVal row As itemsRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AdditemsRow(ByVal كود_الصنف As String, ByVal اسم_الصنف As String, ByVal اسم_المورد As String, ByVal المخزن As String, ByVal السعر As Double, ByVal الكمية As Integer, ByVal النهائي As Double) As itemsRow
            Dim rowitemsRow As itemsRow = CType(Me.NewRow,itemsRow)
            Dim columnValuesArray() As Object = New Object() {كود_الصنف, اسم_الصنف, اسم_المورد, المخزن, السعر, الكمية, النهائي}
            rowitemsRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowitemsRow)
            Return rowitemsRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As itemsDataTable = CType(MyBase.Clone,itemsDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New itemsDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnكود_الصنف = MyBase.Columns("كود الصنف")
            Me.columnاسم_الصنف = MyBase.Columns("اسم الصنف")
            Me.columnاسم_المورد = MyBase.Columns("اسم المورد")
            Me.columnالمخزن = MyBase.Columns("المخزن")
            Me.columnالسعر = MyBase.Columns("السعر")
            Me.columnالكمية = MyBase.Columns("الكمية")
            Me.columnالنهائي = MyBase.Columns("النهائي")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnكود_الصنف = New Global.System.Data.DataColumn("كود الصنف", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnكود_الصنف.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "كود_الصنف")
            Me.columnكود_الصنف.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "كود_الصنفColumn")
            Me.columnكود_الصنف.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnكود_الصنف")
            Me.columnكود_الصنف.ExtendedProperties.Add("Generator_UserColumnName", "كود الصنف")
            MyBase.Columns.Add(Me.columnكود_الصنف)
            Me.columnاسم_الصنف = New Global.System.Data.DataColumn("اسم الصنف", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnاسم_الصنف.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "اسم_الصنف")
            Me.columnاسم_الصنف.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "اسم_الصنفColumn")
            Me.columnاسم_الصنف.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnاسم_الصنف")
            Me.columnاسم_الصنف.ExtendedProperties.Add("Generator_UserColumnName", "اسم الصنف")
            MyBase.Columns.Add(Me.columnاسم_الصنف)
            Me.columnاسم_المورد = New Global.System.Data.DataColumn("اسم المورد", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            Me.columnاسم_المورد.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "اسم_المورد")
            Me.columnاسم_المورد.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "اسم_الموردColumn")
            Me.columnاسم_المورد.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnاسم_المورد")
            Me.columnاسم_المورد.ExtendedProperties.Add("Generator_UserColumnName", "اسم المورد")
            MyBase.Columns.Add(Me.columnاسم_المورد)
            Me.columnالمخزن = New Global.System.Data.DataColumn("المخزن", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnالمخزن)
            Me.columnالسعر = New Global.System.Data.DataColumn("السعر", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnالسعر)
            Me.columnالكمية = New Global.System.Data.DataColumn("الكمية", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnالكمية)
            Me.columnالنهائي = New Global.System.Data.DataColumn("النهائي", GetType(Double), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnالنهائي)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewitemsRow() As itemsRow
            Return CType(Me.NewRow,itemsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New itemsRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(itemsRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.itemsRowChangedEvent) Is Nothing) Then
                RaiseEvent itemsRowChanged(Me, New itemsRowChangeEvent(CType(e.Row,itemsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.itemsRowChangingEvent) Is Nothing) Then
                RaiseEvent itemsRowChanging(Me, New itemsRowChangeEvent(CType(e.Row,itemsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.itemsRowDeletedEvent) Is Nothing) Then
                RaiseEvent itemsRowDeleted(Me, New itemsRowChangeEvent(CType(e.Row,itemsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.itemsRowDeletingEvent) Is Nothing) Then
                RaiseEvent itemsRowDeleting(Me, New itemsRowChangeEvent(CType(e.Row,itemsRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveitemsRow(ByVal row As itemsRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DataSet1 = New DataSet1()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "itemsDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        
        Private Sub itemsDataTable_ColumnChanging(ByVal sender As Object, ByVal e As Global.System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
            If (e.Column.ColumnName = Me.الكميةColumn.ColumnName) Then
            End If
        End Sub
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema"),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class rtnsandrepDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnSandNum As Global.System.Data.DataColumn
        
        Private columnGrn As Global.System.Data.DataColumn
        
        Private columnInDate As Global.System.Data.DataColumn
        
        Private columnSuppName As Global.System.Data.DataColumn
        
        Private columnInvName As Global.System.Data.DataColumn
        
        Private columnSubName As Global.System.Data.DataColumn
        
        Private columnSubCode As Global.System.Data.DataColumn
        
        Private columnQlty As Global.System.Data.DataColumn
        
        Private columnQuan As Global.System.Data.DataColumn
        
        Private columnAmount As Global.System.Data.DataColumn
        
        Private columnSdesc As Global.System.Data.DataColumn
        
        Private columnTrn As Global.System.Data.DataColumn
        
        Private columnPrice As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "rtnsandrep"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SandNumColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSandNum
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property GrnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrn
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property InDateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInDate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SuppNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSuppName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property InvNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnInvName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SubNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubName
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SubCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSubCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property QltyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQlty
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property QuanColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuan
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property AmountColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAmount
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property SdescColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSdesc
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TrnColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTrn
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PriceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPrice
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As rtnsandrepRow
            Get
                Return CType(Me.Rows(index),rtnsandrepRow)
            End Get
        End Property
        
        Public Event rtnsandrepRowChanging As rtnsandrepRowChangeEventHandler
        
        Public Event rtnsandrepRowChanged As rtnsandrepRowChangeEventHandler
        
        Public Event rtnsandrepRowDeleting As rtnsandrepRowChangeEventHandler
        
        Public Event rtnsandrepRowDeleted As rtnsandrepRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddrtnsandrepRow(ByVal row As rtnsandrepRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddrtnsandrepRow(ByVal SandNum As String, ByVal Grn As String, ByVal InDate As String, ByVal SuppName As String, ByVal InvName As String, ByVal SubName As String, ByVal SubCode As String, ByVal Qlty As String, ByVal Quan As Integer, ByVal Amount As Integer, ByVal Sdesc As String, ByVal Price As Decimal) As rtnsandrepRow
            Dim rowrtnsandrepRow As rtnsandrepRow = CType(Me.NewRow,rtnsandrepRow)
            Dim columnValuesArray() As Object = New Object() {SandNum, Grn, InDate, SuppName, InvName, SubName, SubCode, Qlty, Quan, Amount, Sdesc, Nothing, Price}
            rowrtnsandrepRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowrtnsandrepRow)
            Return rowrtnsandrepRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByTrn(ByVal Trn As Integer) As rtnsandrepRow
            Return CType(Me.Rows.Find(New Object() {Trn}),rtnsandrepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As rtnsandrepDataTable = CType(MyBase.Clone,rtnsandrepDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New rtnsandrepDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnSandNum = MyBase.Columns("SandNum")
            Me.columnGrn = MyBase.Columns("Grn")
            Me.columnInDate = MyBase.Columns("InDate")
            Me.columnSuppName = MyBase.Columns("SuppName")
            Me.columnInvName = MyBase.Columns("InvName")
            Me.columnSubName = MyBase.Columns("SubName")
            Me.columnSubCode = MyBase.Columns("SubCode")
            Me.columnQlty = MyBase.Columns("Qlty")
            Me.columnQuan = MyBase.Columns("Quan")
            Me.columnAmount = MyBase.Columns("Amount")
            Me.columnSdesc = MyBase.Columns("Sdesc")
            Me.columnTrn = MyBase.Columns("Trn")
            Me.columnPrice = MyBase.Columns("Price")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnSandNum = New Global.System.Data.DataColumn("SandNum", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSandNum)
            Me.columnGrn = New Global.System.Data.DataColumn("Grn", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrn)
            Me.columnInDate = New Global.System.Data.DataColumn("InDate", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInDate)
            Me.columnSuppName = New Global.System.Data.DataColumn("SuppName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSuppName)
            Me.columnInvName = New Global.System.Data.DataColumn("InvName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnInvName)
            Me.columnSubName = New Global.System.Data.DataColumn("SubName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubName)
            Me.columnSubCode = New Global.System.Data.DataColumn("SubCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubCode)
            Me.columnQlty = New Global.System.Data.DataColumn("Qlty", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQlty)
            Me.columnQuan = New Global.System.Data.DataColumn("Quan", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuan)
            Me.columnAmount = New Global.System.Data.DataColumn("Amount", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAmount)
            Me.columnSdesc = New Global.System.Data.DataColumn("Sdesc", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSdesc)
            Me.columnTrn = New Global.System.Data.DataColumn("Trn", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTrn)
            Me.columnPrice = New Global.System.Data.DataColumn("Price", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPrice)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnTrn}, true))
            Me.columnSandNum.MaxLength = 50
            Me.columnGrn.MaxLength = 50
            Me.columnInDate.MaxLength = 50
            Me.columnSuppName.MaxLength = 536870910
            Me.columnInvName.MaxLength = 536870910
            Me.columnSubName.MaxLength = 536870910
            Me.columnSubCode.MaxLength = 50
            Me.columnQlty.MaxLength = 50
            Me.columnSdesc.MaxLength = 536870910
            Me.columnTrn.AutoIncrement = true
            Me.columnTrn.AllowDBNull = false
            Me.columnTrn.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewrtnsandrepRow() As rtnsandrepRow
            Return CType(Me.NewRow,rtnsandrepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New rtnsandrepRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(rtnsandrepRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.rtnsandrepRowChangedEvent) Is Nothing) Then
                RaiseEvent rtnsandrepRowChanged(Me, New rtnsandrepRowChangeEvent(CType(e.Row,rtnsandrepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.rtnsandrepRowChangingEvent) Is Nothing) Then
                RaiseEvent rtnsandrepRowChanging(Me, New rtnsandrepRowChangeEvent(CType(e.Row,rtnsandrepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.rtnsandrepRowDeletedEvent) Is Nothing) Then
                RaiseEvent rtnsandrepRowDeleted(Me, New rtnsandrepRowChangeEvent(CType(e.Row,rtnsandrepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.rtnsandrepRowDeletingEvent) Is Nothing) Then
                RaiseEvent rtnsandrepRowDeleting(Me, New rtnsandrepRowChangeEvent(CType(e.Row,rtnsandrepRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemovertnsandrepRow(ByVal row As rtnsandrepRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DataSet1 = New DataSet1()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "rtnsandrepDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class sandrepRow
        Inherits Global.System.Data.DataRow
        
        Private tablesandrep As sandrepDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablesandrep = CType(Me.Table,sandrepDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SandNum() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.SandNumColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SandNum' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.SandNumColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Grn() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.GrnColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Grn' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.GrnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property InDate() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.InDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InDate' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.InDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SuppName() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.SuppNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SuppName' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.SuppNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property InvName() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.InvNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InvName' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.InvNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SubName() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.SubNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubName' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.SubNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SubCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.SubCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubCode' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.SubCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Qlty() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.QltyColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Qlty' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.QltyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Quan() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.QuanColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Quan' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.QuanColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Amount() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.AmountColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Amount' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.AmountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Sdesc() As String
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.SdescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sdesc' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.SdescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Trn() As Integer
            Get
                Return CType(Me(Me.tablesandrep.TrnColumn),Integer)
            End Get
            Set
                Me(Me.tablesandrep.TrnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Price() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablesandrep.PriceColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Price' in table 'sandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablesandrep.PriceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSandNumNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.SandNumColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSandNumNull()
            Me(Me.tablesandrep.SandNumColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsGrnNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.GrnColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetGrnNull()
            Me(Me.tablesandrep.GrnColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsInDateNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.InDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetInDateNull()
            Me(Me.tablesandrep.InDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSuppNameNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.SuppNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSuppNameNull()
            Me(Me.tablesandrep.SuppNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsInvNameNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.InvNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetInvNameNull()
            Me(Me.tablesandrep.InvNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSubNameNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.SubNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSubNameNull()
            Me(Me.tablesandrep.SubNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSubCodeNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.SubCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSubCodeNull()
            Me(Me.tablesandrep.SubCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsQltyNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.QltyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetQltyNull()
            Me(Me.tablesandrep.QltyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsQuanNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.QuanColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetQuanNull()
            Me(Me.tablesandrep.QuanColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAmountNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.AmountColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAmountNull()
            Me(Me.tablesandrep.AmountColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSdescNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.SdescColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSdescNull()
            Me(Me.tablesandrep.SdescColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPriceNull() As Boolean
            Return Me.IsNull(Me.tablesandrep.PriceColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPriceNull()
            Me(Me.tablesandrep.PriceColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class OsandRepRow
        Inherits Global.System.Data.DataRow
        
        Private tableOsandRep As OsandRepDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableOsandRep = CType(Me.Table,OsandRepDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SandNum() As String
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.SandNumColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SandNum' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.SandNumColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property InDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.InDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InDate' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.InDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property RecName() As String
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.RecNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'RecName' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.RecNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SubName() As String
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.SubNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubName' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.SubNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SubCode() As String
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.SubCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubCode' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.SubCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Qlty() As String
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.QltyColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Qlty' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.QltyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Quan() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.QuanColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Quan' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.QuanColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Amount() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.AmountColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Amount' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.AmountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Sdesc() As String
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.SdescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sdesc' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.SdescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Trn() As Integer
            Get
                Return CType(Me(Me.tableOsandRep.TrnColumn),Integer)
            End Get
            Set
                Me(Me.tableOsandRep.TrnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property price() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableOsandRep.priceColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'price' in table 'OsandRep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableOsandRep.priceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSandNumNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.SandNumColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSandNumNull()
            Me(Me.tableOsandRep.SandNumColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsInDateNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.InDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetInDateNull()
            Me(Me.tableOsandRep.InDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRecNameNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.RecNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRecNameNull()
            Me(Me.tableOsandRep.RecNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSubNameNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.SubNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSubNameNull()
            Me(Me.tableOsandRep.SubNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSubCodeNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.SubCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSubCodeNull()
            Me(Me.tableOsandRep.SubCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsQltyNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.QltyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetQltyNull()
            Me(Me.tableOsandRep.QltyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsQuanNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.QuanColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetQuanNull()
            Me(Me.tableOsandRep.QuanColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAmountNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.AmountColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAmountNull()
            Me(Me.tableOsandRep.AmountColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSdescNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.SdescColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSdescNull()
            Me(Me.tableOsandRep.SdescColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IspriceNull() As Boolean
            Return Me.IsNull(Me.tableOsandRep.priceColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetpriceNull()
            Me(Me.tableOsandRep.priceColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemsRow
        Inherits Global.System.Data.DataRow
        
        Private tableitems As itemsDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableitems = CType(Me.Table,itemsDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property كود_الصنف() As String
            Get
                Try 
                    Return CType(Me(Me.tableitems.كود_الصنفColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'كود الصنف' in table 'items' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitems.كود_الصنفColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property اسم_الصنف() As String
            Get
                Try 
                    Return CType(Me(Me.tableitems.اسم_الصنفColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'اسم الصنف' in table 'items' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitems.اسم_الصنفColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property اسم_المورد() As String
            Get
                Try 
                    Return CType(Me(Me.tableitems.اسم_الموردColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'اسم المورد' in table 'items' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitems.اسم_الموردColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property المخزن() As String
            Get
                Try 
                    Return CType(Me(Me.tableitems.المخزنColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'المخزن' in table 'items' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitems.المخزنColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property السعر() As Double
            Get
                Try 
                    Return CType(Me(Me.tableitems.السعرColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'السعر' in table 'items' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitems.السعرColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property الكمية() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableitems.الكميةColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'الكمية' in table 'items' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitems.الكميةColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property النهائي() As Double
            Get
                Try 
                    Return CType(Me(Me.tableitems.النهائيColumn),Double)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'النهائي' in table 'items' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableitems.النهائيColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isكود_الصنفNull() As Boolean
            Return Me.IsNull(Me.tableitems.كود_الصنفColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setكود_الصنفNull()
            Me(Me.tableitems.كود_الصنفColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isاسم_الصنفNull() As Boolean
            Return Me.IsNull(Me.tableitems.اسم_الصنفColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setاسم_الصنفNull()
            Me(Me.tableitems.اسم_الصنفColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function Isاسم_الموردNull() As Boolean
            Return Me.IsNull(Me.tableitems.اسم_الموردColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub Setاسم_الموردNull()
            Me(Me.tableitems.اسم_الموردColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsالمخزنNull() As Boolean
            Return Me.IsNull(Me.tableitems.المخزنColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetالمخزنNull()
            Me(Me.tableitems.المخزنColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsالسعرNull() As Boolean
            Return Me.IsNull(Me.tableitems.السعرColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetالسعرNull()
            Me(Me.tableitems.السعرColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsالكميةNull() As Boolean
            Return Me.IsNull(Me.tableitems.الكميةColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetالكميةNull()
            Me(Me.tableitems.الكميةColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsالنهائيNull() As Boolean
            Return Me.IsNull(Me.tableitems.النهائيColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetالنهائيNull()
            Me(Me.tableitems.النهائيColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class rtnsandrepRow
        Inherits Global.System.Data.DataRow
        
        Private tablertnsandrep As rtnsandrepDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tablertnsandrep = CType(Me.Table,rtnsandrepDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SandNum() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.SandNumColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SandNum' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.SandNumColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Grn() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.GrnColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Grn' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.GrnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property InDate() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.InDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InDate' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.InDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SuppName() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.SuppNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SuppName' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.SuppNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property InvName() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.InvNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'InvName' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.InvNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SubName() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.SubNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubName' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.SubNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property SubCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.SubCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubCode' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.SubCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Qlty() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.QltyColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Qlty' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.QltyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Quan() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.QuanColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Quan' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.QuanColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Amount() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.AmountColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Amount' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.AmountColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Sdesc() As String
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.SdescColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Sdesc' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.SdescColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Trn() As Integer
            Get
                Return CType(Me(Me.tablertnsandrep.TrnColumn),Integer)
            End Get
            Set
                Me(Me.tablertnsandrep.TrnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Price() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablertnsandrep.PriceColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Price' in table 'rtnsandrep' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablertnsandrep.PriceColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSandNumNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.SandNumColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSandNumNull()
            Me(Me.tablertnsandrep.SandNumColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsGrnNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.GrnColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetGrnNull()
            Me(Me.tablertnsandrep.GrnColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsInDateNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.InDateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetInDateNull()
            Me(Me.tablertnsandrep.InDateColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSuppNameNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.SuppNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSuppNameNull()
            Me(Me.tablertnsandrep.SuppNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsInvNameNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.InvNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetInvNameNull()
            Me(Me.tablertnsandrep.InvNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSubNameNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.SubNameColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSubNameNull()
            Me(Me.tablertnsandrep.SubNameColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSubCodeNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.SubCodeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSubCodeNull()
            Me(Me.tablertnsandrep.SubCodeColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsQltyNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.QltyColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetQltyNull()
            Me(Me.tablertnsandrep.QltyColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsQuanNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.QuanColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetQuanNull()
            Me(Me.tablertnsandrep.QuanColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsAmountNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.AmountColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetAmountNull()
            Me(Me.tablertnsandrep.AmountColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsSdescNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.SdescColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetSdescNull()
            Me(Me.tablertnsandrep.SdescColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPriceNull() As Boolean
            Return Me.IsNull(Me.tablertnsandrep.PriceColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPriceNull()
            Me(Me.tablertnsandrep.PriceColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class sandrepRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As sandrepRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As sandrepRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As sandrepRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class OsandRepRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As OsandRepRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As OsandRepRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As OsandRepRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class itemsRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As itemsRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As itemsRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As itemsRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class rtnsandrepRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As rtnsandrepRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As rtnsandrepRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As rtnsandrepRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
End Namespace
