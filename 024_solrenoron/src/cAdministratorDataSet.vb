''' <summary>
''' The data of the administrator server (servers, users and groups, shared views, event actions,
''' objects, cluster, custom buttons ...), sent as the XML that GetXml writes, read by the client
''' with ReadXml and kept in the local database. Each table is a cTypedTable of its row class; only
''' the columns that the program reads or writes, or filters on, are here.
''' </summary>
Public Class cAdministratorDataSet
    Inherits DataSet

    ''' <summary>
    ''' The tables are built by auto-property initializers, which in VB run right after the
    ''' MyBase.New call in Sub New and before the rest of its body. Each cAdministratorDataSet
    ''' therefore gets its own table objects, and they already exist when AddRange runs. Because the
    ''' property is ReadOnly, it always returns the same object that was added to Tables, so code
    ''' that reaches a table through Tables (GetXml, ReadXml, Merge) works on the same rows as code
    ''' that uses the property.
    ''' </summary>
    Public ReadOnly Property SERVERS As New SERVERSDataTable
    ''' <summary>
    ''' serverid is Short here and in SERVERS.id, but Integer in SHAREDVIEWDEVICES.serverid. Widen
    ''' the Short before comparing server ids across those tables.
    ''' </summary>
    Public ReadOnly Property USERPROFILES As New USERPROFILESDataTable
    ''' <summary>
    ''' USERS.id and USERPROFILES.userid are both Integer, so a user's profiles can be found by
    ''' comparing them directly.
    ''' </summary>
    Public ReadOnly Property USERS As New USERSDataTable
    Public ReadOnly Property USERGROUP As New USERGROUPDataTable
    ''' <summary>
    ''' SYSTEM2 holds variable/value string pairs and has no typed New, Add or Remove helpers of its
    ''' own.
    ''' </summary>
    Public ReadOnly Property SYSTEM2 As New SYSTEM2DataTable
    Public ReadOnly Property VIDEOWALL As New VIDEOWALLDataTable
    Public ReadOnly Property SHAREDGROUPS As New SHAREDGROUPSDataTable
    Public ReadOnly Property SHAREDVIEWS As New SHAREDVIEWSDataTable
    ''' <summary>
    ''' SHAREDVIEWDEVICES keeps serverid and deviceid as Integer, while the event tables keep them
    ''' as Short.
    ''' </summary>
    Public ReadOnly Property SHAREDVIEWDEVICES As New SHAREDVIEWDEVICESDataTable
    ''' <summary>
    ''' EVENTDEVICES has no id column. That is why its row class derives from cTypedRow and not from
    ''' EventActionRow.
    ''' </summary>
    Public ReadOnly Property EVENTDEVICES As New EVENTDEVICESDataTable
    ''' <summary>
    ''' EVENTPTZ, EVENTOUTPUT, EVENTMAIL and EVENTURL all share the id, eventsourceid, serverid and
    ''' deviceid columns declared through EventActionRow.
    ''' </summary>
    Public ReadOnly Property EVENTPTZ As New EVENTPTZDataTable
    Public ReadOnly Property EVENTOUTPUT As New EVENTOUTPUTDataTable
    Public ReadOnly Property EVENTMAIL As New EVENTMAILDataTable
    Public ReadOnly Property EVENTURL As New EVENTURLDataTable
    Public ReadOnly Property SMTP As New SMTPDataTable
    Public ReadOnly Property DYNAMICSCHEDULE As New DYNAMICSCHEDULEDataTable
    ''' <summary>
    ''' DEVICEEVENTSOURCES.id is Integer, the same type as every eventsourceid column in the event
    ''' tables.
    ''' </summary>
    Public ReadOnly Property DEVICEEVENTSOURCES As New DEVICEEVENTSOURCESDataTable
    Public ReadOnly Property EVENTCHANNELS As New EVENTCHANNELSDataTable
    Public ReadOnly Property OBJECTS As New OBJECTSDataTable
    ''' <summary>
    ''' OBJECTELEMENTS rows are addressed by an objectid and elementid pair. EVENTOUTPUT and
    ''' DYNAMICSCHEDULE carry the same Integer pair.
    ''' </summary>
    Public ReadOnly Property OBJECTELEMENTS As New OBJECTELEMENTSDataTable
    Public ReadOnly Property IPFILTER As New IPFILTERDataTable
    Public ReadOnly Property CLUSTER As New CLUSTERDataTable
    Public ReadOnly Property CUSTOMBUTTON As New CUSTOMBUTTONDataTable

    ''' <summary>
    ''' The string passed to MyBase.New becomes DataSetName, which is the root element name that
    ''' GetXml writes.
    ''' </summary>
    Public Sub New()
        MyBase.New("cAdministratorDataSet")
        ' AddRange adds the tables in array order. That order sets their position in Tables and
        ' the order in which GetXml writes them. A DataTable can belong to only one DataSet, so
        ' adding a table that another DataSet owns throws ArgumentException, and two tables with
        ' the same name throw DuplicateNameException. A table property left out of this list stays
        ' outside Tables: GetXml does not write it and ReadXml does not fill it.
        Tables.AddRange(New DataTable() {SERVERS, USERPROFILES, USERS, USERGROUP, SYSTEM2, VIDEOWALL, _
            SHAREDGROUPS, SHAREDVIEWS, SHAREDVIEWDEVICES, EVENTDEVICES, EVENTPTZ, EVENTOUTPUT, _
            EVENTMAIL, EVENTURL, SMTP, DYNAMICSCHEDULE, DEVICEEVENTSOURCES, EVENTCHANNELS, _
            OBJECTS, OBJECTELEMENTS, IPFILTER, CLUSTER, CUSTOMBUTTON})
    End Sub

    ''' <summary>
    ''' Holds the SERVERS columns. Two of them are Short: id and maxdevices, each limited to -32768
    ''' to 32767. The cluster columns are Integer, so clusterid compares directly with CLUSTER.id.
    ''' </summary>
    Public Class SERVERSDataTable
        Inherits cTypedTable(Of SERVERSRow)

        Public Sub New()
            ' The lambda is the row factory handed to cTypedTable. It turns the DataRowBuilder
            ' that DataTable supplies into a SERVERSRow. The column list fixes both the ordinals
            ' (id is 0, maxdevices 4, replicatedata1 9) and each column's type. The columns are
            ' created without a DefaultValue, so a column that is never set holds DBNull.
            MyBase.New("SERVERS", Function(builder) New SERVERSRow(builder), _
                New DataColumn("id", GetType(Short)), New DataColumn("name", GetType(String)), _
                New DataColumn("lanaddress", GetType(String)), New DataColumn("wanaddress", GetType(String)), _
                New DataColumn("maxdevices", GetType(Short)), New DataColumn("clusterid", GetType(Integer)), _
                New DataColumn("clusterparam1", GetType(Integer)), New DataColumn("clusterparam2", GetType(Integer)), _
                New DataColumn("availableoffline", GetType(Short)), New DataColumn("replicatedata1", GetType(Short)))
        End Sub

        ''' <summary>
        ''' NewRow gives a detached row with this table's schema; it is not in Rows until
        ''' AddSERVERSRow is called. DirectCast throws InvalidCastException unless the created row
        ''' is a SERVERSRow, which is the type the constructor's factory returns.
        ''' </summary>
        Public Function NewSERVERSRow() As SERVERSRow
            Return DirectCast(NewRow(), SERVERSRow)
        End Function

        ''' <summary>
        ''' Rows.Add attaches the row with RowState Added. It throws ArgumentException if the row
        ''' was made by another table's NewRow or is already in this table. Rows must therefore come
        ''' from this same table's NewSERVERSRow and be added once.
        ''' </summary>
        Public Sub AddSERVERSRow(ByVal row As SERVERSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the collection immediately, as Delete followed by
        ''' AcceptChanges would. No Deleted row is left behind for GetChanges or a later update to
        ''' pick up.
        ''' </summary>
        Public Sub RemoveSERVERSRow(ByVal row As SERVERSRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Each property maps to the SERVERS column of the same name. The names must match the strings
    ''' in SERVERSDataTable's constructor, or the indexer throws ArgumentException at run time.
    ''' </summary>
    Public Class SERVERSRow
        Inherits cTypedRow

        ''' <summary>
        ''' Friend keeps construction inside this assembly. Outside code gets rows only through
        ''' NewSERVERSRow, which supplies the builder.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Getters read through GetField with the column name. Setters write through the row's
        ''' string indexer, which raises the DataTable ColumnChanging and ColumnChanged events.
        ''' </summary>
        Public Property id As Short
            Get
                Return GetField(Of Short)("id")
            End Get
            Set(ByVal value As Short)
                ' Setting a value on a row after Delete has been called on it throws
                ' DeletedRowInaccessibleException.
                Me("id") = value
            End Set
        End Property
        ''' <summary>
        ''' Inside each setter, value is the parameter, not the property, so the assignment stores
        ''' the argument and does not call the property again.
        ''' </summary>
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
        ''' <summary>
        ''' lanaddress and wanaddress are two separate text columns; setting one leaves the other
        ''' unchanged.
        ''' </summary>
        Public Property lanaddress As String
            Get
                Return GetField(Of String)("lanaddress")
            End Get
            Set(ByVal value As String)
                Me("lanaddress") = value
            End Set
        End Property
        Public Property wanaddress As String
            Get
                Return GetField(Of String)("wanaddress")
            End Get
            Set(ByVal value As String)
                Me("wanaddress") = value
            End Set
        End Property
        ''' <summary>
        ''' maxdevices is Short, so no limit above 32767 can be stored. A count held in an Integer
        ''' must be checked before conversion, because CShort(40000) throws OverflowException.
        ''' </summary>
        Public Property maxdevices As Short
            Get
                Return GetField(Of Short)("maxdevices")
            End Get
            Set(ByVal value As Short)
                Me("maxdevices") = value
            End Set
        End Property
        ''' <summary>
        ''' clusterid is Integer, the same type as CLUSTER.id, so a server's cluster row can be
        ''' found without conversion.
        ''' </summary>
        Public Property clusterid As Integer
            Get
                Return GetField(Of Integer)("clusterid")
            End Get
            Set(ByVal value As Integer)
                Me("clusterid") = value
            End Set
        End Property
        ''' <summary>
        ''' clusterparam1 and clusterparam2 are plain Integer columns; this class gives them no
        ''' meaning beyond the stored number.
        ''' </summary>
        Public Property clusterparam1 As Integer
            Get
                Return GetField(Of Integer)("clusterparam1")
            End Get
            Set(ByVal value As Integer)
                Me("clusterparam1") = value
            End Set
        End Property
        Public Property clusterparam2 As Integer
            Get
                Return GetField(Of Integer)("clusterparam2")
            End Get
            Set(ByVal value As Integer)
                Me("clusterparam2") = value
            End Set
        End Property
        ''' <summary>
        ''' availableoffline is stored as a Short number, not a Boolean; no conversion happens in
        ''' this accessor.
        ''' </summary>
        Public Property availableoffline As Short
            Get
                Return GetField(Of Short)("availableoffline")
            End Get
            Set(ByVal value As Short)
                Me("availableoffline") = value
            End Set
        End Property
        ''' <summary>
        ''' replicatedata1 is also a Short column, read and written like availableoffline.
        ''' </summary>
        Public Property replicatedata1 As Short
            Get
                Return GetField(Of Short)("replicatedata1")
            End Get
            Set(ByVal value As Short)
                Me("replicatedata1") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Links a user to a server through userid (Integer, like USERS.id) and serverid (Short, like
    ''' SERVERS.id). No DataRelation ties these tables together, so callers match the values
    ''' themselves.
    ''' </summary>
    Public Class USERPROFILESDataTable
        Inherits cTypedTable(Of USERPROFILESRow)

        Public Sub New()
            ' The ordinals are userid 0, serverid 1 and profile 2. Code that reads these rows by
            ' ordinal depends on this order.
            MyBase.New("USERPROFILES", Function(builder) New USERPROFILESRow(builder), _
                New DataColumn("userid", GetType(Integer)), New DataColumn("serverid", GetType(Short)), _
                New DataColumn("profile", GetType(String)))
        End Sub

        ''' <summary>
        ''' A new row holds DBNull in all three columns until they are set, because the columns
        ''' carry no default.
        ''' </summary>
        Public Function NewUSERPROFILESRow() As USERPROFILESRow
            Return DirectCast(NewRow(), USERPROFILESRow)
        End Function

        ''' <summary>
        ''' A row made by another USERPROFILESDataTable instance, even one in a different
        ''' cAdministratorDataSet, is rejected with ArgumentException.
        ''' </summary>
        Public Sub AddUSERPROFILESRow(ByVal row As USERPROFILESRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' After removal the row is detached, and GetXml no longer writes it.
        ''' </summary>
        Public Sub RemoveUSERPROFILESRow(ByVal row As USERPROFILESRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class USERPROFILESRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' userid is Integer here, although serverid in the same row is Short.
        ''' </summary>
        Public Property userid As Integer
            Get
                Return GetField(Of Integer)("userid")
            End Get
            Set(ByVal value As Integer)
                Me("userid") = value
            End Set
        End Property
        ''' <summary>
        ''' Because serverid is Short, a server id taken from SHAREDVIEWDEVICES (Integer) must fit
        ''' in -32768 to 32767 before it is assigned here.
        ''' </summary>
        Public Property serverid As Short
            Get
                Return GetField(Of Short)("serverid")
            End Get
            Set(ByVal value As Short)
                Me("serverid") = value
            End Set
        End Property
        ''' <summary>
        ''' profile is kept as one string; this class does not parse it.
        ''' </summary>
        Public Property profile As String
            Get
                Return GetField(Of String)("profile")
            End Get
            Set(ByVal value As String)
                Me("profile") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' USERS has thirteen columns, from id at ordinal 0 to recordlimit at ordinal 12. recordlimit
    ''' is the only one with a typed null test.
    ''' </summary>
    Public Class USERSDataTable
        Inherits cTypedTable(Of USERSRow)

        Public Sub New()
            ' Users carry both a group name (group, String) and a group number (groupid, Integer),
            ' declared as separate columns.
            MyBase.New("USERS", Function(builder) New USERSRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("internalid", GetType(Integer)), _
                New DataColumn("username", GetType(String)), New DataColumn("password", GetType(String)), _
                New DataColumn("group", GetType(String)), New DataColumn("rights", GetType(String)), _
                New DataColumn("mptzpriority", GetType(Integer)), New DataColumn("videowall", GetType(Integer)), _
                New DataColumn("adminsection", GetType(String)), New DataColumn("groupid", GetType(Integer)), _
                New DataColumn("dynamicgroupids", GetType(String)), New DataColumn("dynamicgroupschedule", GetType(String)), _
                New DataColumn("recordlimit", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' recordlimit on a new row is DBNull, so IsrecordlimitNull returns True until a limit is
        ''' set.
        ''' </summary>
        Public Function NewUSERSRow() As USERSRow
            Return DirectCast(NewRow(), USERSRow)
        End Function

        ''' <summary>
        ''' Adding runs the table's constraint checks and raises RowChanged.
        ''' </summary>
        Public Sub AddUSERSRow(ByVal row As USERSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removing a user row leaves USERPROFILES and VIDEOWALL rows with the same user id
        ''' untouched, since no relation connects them.
        ''' </summary>
        Public Sub RemoveUSERSRow(ByVal row As USERSRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class USERSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' id and internalid are both Integer but are distinct columns; setting one does not change
        ''' the other.
        ''' </summary>
        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property internalid As Integer
            Get
                Return GetField(Of Integer)("internalid")
            End Get
            Set(ByVal value As Integer)
                Me("internalid") = value
            End Set
        End Property
        ''' <summary>
        ''' username is a plain string column; this class does no lookup or uniqueness check on it.
        ''' </summary>
        Public Property username As String
            Get
                Return GetField(Of String)("username")
            End Get
            Set(ByVal value As String)
                Me("username") = value
            End Set
        End Property
        Public Property password As String
            Get
                Return GetField(Of String)("password")
            End Get
            Set(ByVal value As String)
                Me("password") = value
            End Set
        End Property
        ''' <summary>
        ''' group and groupid are kept apart: writing group does not update groupid, and the reverse
        ''' is true too.
        ''' </summary>
        Public Property group As String
            Get
                Return GetField(Of String)("group")
            End Get
            Set(ByVal value As String)
                Me("group") = value
            End Set
        End Property
        ''' <summary>
        ''' rights is stored as one string; parsing it is left to the caller.
        ''' </summary>
        Public Property rights As String
            Get
                Return GetField(Of String)("rights")
            End Get
            Set(ByVal value As String)
                Me("rights") = value
            End Set
        End Property
        ''' <summary>
        ''' mptzpriority is Integer here and in USERGROUP, so values from the two tables can be
        ''' compared directly.
        ''' </summary>
        Public Property mptzpriority As Integer
            Get
                Return GetField(Of Integer)("mptzpriority")
            End Get
            Set(ByVal value As Integer)
                Me("mptzpriority") = value
            End Set
        End Property
        ''' <summary>
        ''' videowall is an Integer column in USERS; VIDEOWALL rows refer to users through their own
        ''' Integer userid.
        ''' </summary>
        Public Property videowall As Integer
            Get
                Return GetField(Of Integer)("videowall")
            End Get
            Set(ByVal value As Integer)
                Me("videowall") = value
            End Set
        End Property
        Public Property adminsection As String
            Get
                Return GetField(Of String)("adminsection")
            End Get
            Set(ByVal value As String)
                Me("adminsection") = value
            End Set
        End Property
        ''' <summary>
        ''' groupid has the same Integer type as USERGROUP.id.
        ''' </summary>
        Public Property groupid As Integer
            Get
                Return GetField(Of Integer)("groupid")
            End Get
            Set(ByVal value As Integer)
                Me("groupid") = value
            End Set
        End Property
        ''' <summary>
        ''' dynamicgroupids holds all its ids in a single string, not in a child table.
        ''' </summary>
        Public Property dynamicgroupids As String
            Get
                Return GetField(Of String)("dynamicgroupids")
            End Get
            Set(ByVal value As String)
                Me("dynamicgroupids") = value
            End Set
        End Property
        ''' <summary>
        ''' dynamicgroupschedule is also a single string; it is stored as given.
        ''' </summary>
        Public Property dynamicgroupschedule As String
            Get
                Return GetField(Of String)("dynamicgroupschedule")
            End Get
            Set(ByVal value As String)
                Me("dynamicgroupschedule") = value
            End Set
        End Property
        ''' <summary>
        ''' A stored limit and a missing one are told apart by IsrecordlimitNull, not by this
        ''' property.
        ''' </summary>
        Public Property recordlimit As Integer
            Get
                Return GetField(Of Integer)("recordlimit")
            End Get
            Set(ByVal value As Integer)
                Me("recordlimit") = value
            End Set
        End Property
        ''' <summary>
        ''' IsNull returns True when the column holds DBNull. GetXml writes no element for a DBNull
        ''' column, and ReadXml leaves a missing element as DBNull. A user with no limit therefore
        ''' keeps IsrecordlimitNull True across a GetXml and ReadXml round trip.
        ''' </summary>
        Public Function IsrecordlimitNull() As Boolean
            Return IsNull("recordlimit")
        End Function
    End Class

    ''' <summary>
    ''' USERGROUP repeats the id, internalid, group, rights, mptzpriority and recordlimit columns of
    ''' USERS, with name and description in place of the user fields. This gives eight columns.
    ''' </summary>
    Public Class USERGROUPDataTable
        Inherits cTypedTable(Of USERGROUPRow)

        Public Sub New()
            ' Ordinals run id 0, internalid 1, name 2, group 3, description 4, rights 5,
            ' mptzpriority 6, recordlimit 7.
            MyBase.New("USERGROUP", Function(builder) New USERGROUPRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("internalid", GetType(Integer)), _
                New DataColumn("name", GetType(String)), New DataColumn("group", GetType(String)), _
                New DataColumn("description", GetType(String)), New DataColumn("rights", GetType(String)), _
                New DataColumn("mptzpriority", GetType(Integer)), New DataColumn("recordlimit", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A group row made here is detached until AddUSERGROUPRow runs.
        ''' </summary>
        Public Function NewUSERGROUPRow() As USERGROUPRow
            Return DirectCast(NewRow(), USERGROUPRow)
        End Function

        Public Sub AddUSERGROUPRow(ByVal row As USERGROUPRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Users whose groupid equals the removed group's id are not changed.
        ''' </summary>
        Public Sub RemoveUSERGROUPRow(ByVal row As USERGROUPRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class USERGROUPRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property internalid As Integer
            Get
                Return GetField(Of Integer)("internalid")
            End Get
            Set(ByVal value As Integer)
                Me("internalid") = value
            End Set
        End Property
        ''' <summary>
        ''' name is a separate column from group; both are strings.
        ''' </summary>
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
        Public Property group As String
            Get
                Return GetField(Of String)("group")
            End Get
            Set(ByVal value As String)
                Me("group") = value
            End Set
        End Property
        Public Property description As String
            Get
                Return GetField(Of String)("description")
            End Get
            Set(ByVal value As String)
                Me("description") = value
            End Set
        End Property
        Public Property rights As String
            Get
                Return GetField(Of String)("rights")
            End Get
            Set(ByVal value As String)
                Me("rights") = value
            End Set
        End Property
        Public Property mptzpriority As Integer
            Get
                Return GetField(Of Integer)("mptzpriority")
            End Get
            Set(ByVal value As Integer)
                Me("mptzpriority") = value
            End Set
        End Property
        ''' <summary>
        ''' As in USERS, recordlimit may be DBNull, which IsrecordlimitNull reports.
        ''' </summary>
        Public Property recordlimit As Integer
            Get
                Return GetField(Of Integer)("recordlimit")
            End Get
            Set(ByVal value As Integer)
                Me("recordlimit") = value
            End Set
        End Property
        ''' <summary>
        ''' Returns True for a fresh row and for a row read from XML that had no recordlimit
        ''' element.
        ''' </summary>
        Public Function IsrecordlimitNull() As Boolean
            Return IsNull("recordlimit")
        End Function
    End Class

    ''' <summary>
    ''' Two string columns, variable and value. Rows go in through the base DataTable's NewRow and
    ''' Rows.Add or through ReadXml, since no typed helpers are declared.
    ''' </summary>
    Public Class SYSTEM2DataTable
        Inherits cTypedTable(Of SYSTEM2Row)

        Public Sub New()
            ' variable is ordinal 0 and value is ordinal 1.
            MyBase.New("SYSTEM2", Function(builder) New SYSTEM2Row(builder), _
                New DataColumn("variable", GetType(String)), New DataColumn("value", GetType(String)))
        End Sub
    End Class

    ''' <summary>
    ''' Only value has a typed property; variable is read with the row indexer, as row("variable").
    ''' </summary>
    Public Class SYSTEM2Row
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' The property and its setter parameter are both named value. Inside Set, value means the
        ''' parameter, so the string passed in is what gets stored.
        ''' </summary>
        Public Property value As String
            Get
                Return GetField(Of String)("value")
            End Get
            Set(ByVal value As String)
                Me("value") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Five Integer columns: id, userid, usermonitor, active and submode. There is a typed add
    ''' helper but no typed remove; removal goes through Rows.Remove.
    ''' </summary>
    Public Class VIDEOWALLDataTable
        Inherits cTypedTable(Of VIDEOWALLRow)

        Public Sub New()
            ' All five columns are Integer, so an active state is stored as a number, not a
            ' Boolean.
            MyBase.New("VIDEOWALL", Function(builder) New VIDEOWALLRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("userid", GetType(Integer)), _
                New DataColumn("usermonitor", GetType(Integer)), New DataColumn("active", GetType(Integer)), _
                New DataColumn("submode", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A new wall row holds DBNull in every column until set.
        ''' </summary>
        Public Function NewVIDEOWALLRow() As VIDEOWALLRow
            Return DirectCast(NewRow(), VIDEOWALLRow)
        End Function

        ''' <summary>
        ''' The same ownership rule holds: only rows from this table's NewVIDEOWALLRow are accepted.
        ''' </summary>
        Public Sub AddVIDEOWALLRow(ByVal row As VIDEOWALLRow)
            Rows.Add(row)
        End Sub
    End Class

    Public Class VIDEOWALLRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property userid As Integer
            Get
                Return GetField(Of Integer)("userid")
            End Get
            Set(ByVal value As Integer)
                Me("userid") = value
            End Set
        End Property
        ''' <summary>
        ''' usermonitor is an Integer column of its own, separate from userid.
        ''' </summary>
        Public Property usermonitor As Integer
            Get
                Return GetField(Of Integer)("usermonitor")
            End Get
            Set(ByVal value As Integer)
                Me("usermonitor") = value
            End Set
        End Property
        Public Property active As Integer
            Get
                Return GetField(Of Integer)("active")
            End Get
            Set(ByVal value As Integer)
                Me("active") = value
            End Set
        End Property
        ''' <summary>
        ''' submode is an Integer column; this class gives it no range.
        ''' </summary>
        Public Property submode As Integer
            Get
                Return GetField(Of Integer)("submode")
            End Get
            Set(ByVal value As Integer)
                Me("submode") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Two columns: id (Integer) and name (String).
    ''' </summary>
    Public Class SHAREDGROUPSDataTable
        Inherits cTypedTable(Of SHAREDGROUPSRow)

        Public Sub New()
            MyBase.New("SHAREDGROUPS", Function(builder) New SHAREDGROUPSRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("name", GetType(String)))
        End Sub

        ''' <summary>
        ''' The cast succeeds because the factory in the constructor builds SHAREDGROUPSRow.
        ''' </summary>
        Public Function NewSHAREDGROUPSRow() As SHAREDGROUPSRow
            Return DirectCast(NewRow(), SHAREDGROUPSRow)
        End Function

        Public Sub AddSHAREDGROUPSRow(ByVal row As SHAREDGROUPSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removing a group does not touch any shared view rows.
        ''' </summary>
        Public Sub RemoveSHAREDGROUPSRow(ByVal row As SHAREDGROUPSRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class SHAREDGROUPSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' SHAREDVIEWS mixes types: mode is Short, while presets, livegroup and dynamic are Integer.
    ''' dynamic is the only column with a null test.
    ''' </summary>
    Public Class SHAREDVIEWSDataTable
        Inherits cTypedTable(Of SHAREDVIEWSRow)

        Public Sub New()
            ' Ordinals: id 0, name 1, mode 2, presets 3, livegroup 4, dynamic 5.
            MyBase.New("SHAREDVIEWS", Function(builder) New SHAREDVIEWSRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("name", GetType(String)), _
                New DataColumn("mode", GetType(Short)), New DataColumn("presets", GetType(Integer)), _
                New DataColumn("livegroup", GetType(Integer)), New DataColumn("dynamic", GetType(Integer)))
        End Sub

        Public Function NewSHAREDVIEWSRow() As SHAREDVIEWSRow
            Return DirectCast(NewRow(), SHAREDVIEWSRow)
        End Function

        Public Sub AddSHAREDVIEWSRow(ByVal row As SHAREDVIEWSRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveSHAREDVIEWSRow(ByVal row As SHAREDVIEWSRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class SHAREDVIEWSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
        ''' <summary>
        ''' mode is Short, so a view mode is limited to -32768 to 32767.
        ''' </summary>
        Public Property mode As Short
            Get
                Return GetField(Of Short)("mode")
            End Get
            Set(ByVal value As Short)
                Me("mode") = value
            End Set
        End Property
        Public Property presets As Integer
            Get
                Return GetField(Of Integer)("presets")
            End Get
            Set(ByVal value As Integer)
                Me("presets") = value
            End Set
        End Property
        ''' <summary>
        ''' livegroup is Integer, the same type as SHAREDGROUPS.id.
        ''' </summary>
        Public Property livegroup As Integer
            Get
                Return GetField(Of Integer)("livegroup")
            End Get
            Set(ByVal value As Integer)
                Me("livegroup") = value
            End Set
        End Property
        ''' <summary>
        ''' A view read without a dynamic element is DBNull here, which IsdynamicNull detects.
        ''' </summary>
        Public Property dynamic As Integer
            Get
                Return GetField(Of Integer)("dynamic")
            End Get
            Set(ByVal value As Integer)
                Me("dynamic") = value
            End Set
        End Property
        ''' <summary>
        ''' On a new row this returns True until dynamic is assigned.
        ''' </summary>
        Public Function IsdynamicNull() As Boolean
            Return IsNull("dynamic")
        End Function
    End Class

    ''' <summary>
    ''' The devices placed in shared views. position is Short, while serverid, deviceid, presetid
    ''' and automodeid are all Integer.
    ''' </summary>
    Public Class SHAREDVIEWDEVICESDataTable
        Inherits cTypedTable(Of SHAREDVIEWDEVICESRow)

        Public Sub New()
            ' Six columns. Here serverid and deviceid are Integer, unlike EVENTDEVICES and the
            ' event action tables, where they are Short.
            MyBase.New("SHAREDVIEWDEVICES", Function(builder) New SHAREDVIEWDEVICESRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("position", GetType(Short)), _
                New DataColumn("serverid", GetType(Integer)), New DataColumn("deviceid", GetType(Integer)), _
                New DataColumn("presetid", GetType(Integer)), New DataColumn("automodeid", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A device row is detached until added, and its position is DBNull until set.
        ''' </summary>
        Public Function NewSHAREDVIEWDEVICESRow() As SHAREDVIEWDEVICESRow
            Return DirectCast(NewRow(), SHAREDVIEWDEVICESRow)
        End Function

        Public Sub AddSHAREDVIEWDEVICESRow(ByVal row As SHAREDVIEWDEVICESRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveSHAREDVIEWDEVICESRow(ByVal row As SHAREDVIEWDEVICESRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class SHAREDVIEWDEVICESRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        ''' <summary>
        ''' position is Short, so a slot number is limited to 32767.
        ''' </summary>
        Public Property position As Short
            Get
                Return GetField(Of Short)("position")
            End Get
            Set(ByVal value As Short)
                Me("position") = value
            End Set
        End Property
        ''' <summary>
        ''' serverid is Integer here while SERVERS.id is Short. A value above 32767 fits this column
        ''' but does not fit SERVERS.id.
        ''' </summary>
        Public Property serverid As Integer
            Get
                Return GetField(Of Integer)("serverid")
            End Get
            Set(ByVal value As Integer)
                Me("serverid") = value
            End Set
        End Property
        ''' <summary>
        ''' deviceid is Integer here; copying it into a Short deviceid of an event table needs a
        ''' range check first.
        ''' </summary>
        Public Property deviceid As Integer
            Get
                Return GetField(Of Integer)("deviceid")
            End Get
            Set(ByVal value As Integer)
                Me("deviceid") = value
            End Set
        End Property
        Public Property presetid As Integer
            Get
                Return GetField(Of Integer)("presetid")
            End Get
            Set(ByVal value As Integer)
                Me("presetid") = value
            End Set
        End Property
        ''' <summary>
        ''' automodeid is an Integer column of its own, separate from presetid.
        ''' </summary>
        Public Property automodeid As Integer
            Get
                Return GetField(Of Integer)("automodeid")
            End Get
            Set(ByVal value As Integer)
                Me("automodeid") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The devices attached to an event source. There is no id column, so rows are told apart by
    ''' eventsourceid, position, serverid and deviceid.
    ''' </summary>
    Public Class EVENTDEVICESDataTable
        Inherits cTypedTable(Of EVENTDEVICESRow)

        Public Sub New()
            ' Ordinals: eventsourceid 0, position 1, serverid 2, deviceid 3, alarmview 4,
            ' recordview 5.
            MyBase.New("EVENTDEVICES", Function(builder) New EVENTDEVICESRow(builder), _
                New DataColumn("eventsourceid", GetType(Integer)), New DataColumn("position", GetType(Short)), _
                New DataColumn("serverid", GetType(Short)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("alarmview", GetType(Integer)), New DataColumn("recordview", GetType(Integer)))
        End Sub

        Public Function NewEVENTDEVICESRow() As EVENTDEVICESRow
            Return DirectCast(NewRow(), EVENTDEVICESRow)
        End Function

        Public Sub AddEVENTDEVICESRow(ByVal row As EVENTDEVICESRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveEVENTDEVICESRow(ByVal row As EVENTDEVICESRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Derives from cTypedRow, not EventActionRow. EventActionRow's id property reads a column
    ''' named id, and this table does not declare one.
    ''' </summary>
    Public Class EVENTDEVICESRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' eventsourceid is Integer, like DEVICEEVENTSOURCES.id and EventActionRow.eventsourceid.
        ''' </summary>
        Public Property eventsourceid As Integer
            Get
                Return GetField(Of Integer)("eventsourceid")
            End Get
            Set(ByVal value As Integer)
                Me("eventsourceid") = value
            End Set
        End Property
        Public Property position As Short
            Get
                Return GetField(Of Short)("position")
            End Get
            Set(ByVal value As Short)
                Me("position") = value
            End Set
        End Property
        ''' <summary>
        ''' serverid and deviceid are Short here, the same types as in the event action tables.
        ''' </summary>
        Public Property serverid As Short
            Get
                Return GetField(Of Short)("serverid")
            End Get
            Set(ByVal value As Short)
                Me("serverid") = value
            End Set
        End Property
        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        ''' <summary>
        ''' alarmview and recordview are Integer columns, stored as given.
        ''' </summary>
        Public Property alarmview As Integer
            Get
                Return GetField(Of Integer)("alarmview")
            End Get
            Set(ByVal value As Integer)
                Me("alarmview") = value
            End Set
        End Property
        Public Property recordview As Integer
            Get
                Return GetField(Of Integer)("recordview")
            End Get
            Set(ByVal value As Integer)
                Me("recordview") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The first four columns are the ones EventActionRow reads; presetid is added after them.
    ''' </summary>
    Public Class EVENTPTZDataTable
        Inherits cTypedTable(Of EVENTPTZRow)

        Public Sub New()
            ' EVENTPTZRow's inherited id, eventsourceid, serverid and deviceid properties work
            ' only because these four columns exist with these names and types.
            MyBase.New("EVENTPTZ", Function(builder) New EVENTPTZRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("eventsourceid", GetType(Integer)), _
                New DataColumn("serverid", GetType(Short)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("presetid", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' The row is built by the factory as EVENTPTZRow, so it can also be handled as an
        ''' EventActionRow.
        ''' </summary>
        Public Function NewEVENTPTZRow() As EVENTPTZRow
            Return DirectCast(NewRow(), EVENTPTZRow)
        End Function

        Public Sub AddEVENTPTZRow(ByVal row As EVENTPTZRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveEVENTPTZRow(ByVal row As EVENTPTZRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Adds presetid to the four shared properties inherited from EventActionRow.
    ''' </summary>
    Public Class EVENTPTZRow
        Inherits EventActionRow

        ''' <summary>
        ''' Friend here, while EventActionRow's constructor is Protected, so only this assembly
        ''' creates the row.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' presetid is Integer, the same type as SHAREDVIEWDEVICES.presetid.
        ''' </summary>
        Public Property presetid As Integer
            Get
                Return GetField(Of Integer)("presetid")
            End Get
            Set(ByVal value As Integer)
                Me("presetid") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Nine columns: the four shared event columns, then output, pulse1, pulse2, objectid and
    ''' elementid.
    ''' </summary>
    Public Class EVENTOUTPUTDataTable
        Inherits cTypedTable(Of EVENTOUTPUTRow)

        Public Sub New()
            ' objectid and elementid are Integer, matching the pair in OBJECTELEMENTS and
            ' DYNAMICSCHEDULE.
            MyBase.New("EVENTOUTPUT", Function(builder) New EVENTOUTPUTRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("eventsourceid", GetType(Integer)), _
                New DataColumn("serverid", GetType(Short)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("output", GetType(Short)), New DataColumn("pulse1", GetType(Integer)), _
                New DataColumn("pulse2", GetType(Integer)), New DataColumn("objectid", GetType(Integer)), _
                New DataColumn("elementid", GetType(Integer)))
        End Sub

        Public Function NewEVENTOUTPUTRow() As EVENTOUTPUTRow
            Return DirectCast(NewRow(), EVENTOUTPUTRow)
        End Function

        Public Sub AddEVENTOUTPUTRow(ByVal row As EVENTOUTPUTRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveEVENTOUTPUTRow(ByVal row As EVENTOUTPUTRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Adds the output-specific columns to the shared ones from EventActionRow.
    ''' </summary>
    Public Class EVENTOUTPUTRow
        Inherits EventActionRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' output is Short, so an output number is limited to -32768 to 32767.
        ''' </summary>
        Public Property output As Short
            Get
                Return GetField(Of Short)("output")
            End Get
            Set(ByVal value As Short)
                Me("output") = value
            End Set
        End Property
        ''' <summary>
        ''' pulse1 and pulse2 are two separate Integer columns; neither is derived from the other.
        ''' </summary>
        Public Property pulse1 As Integer
            Get
                Return GetField(Of Integer)("pulse1")
            End Get
            Set(ByVal value As Integer)
                Me("pulse1") = value
            End Set
        End Property
        Public Property pulse2 As Integer
            Get
                Return GetField(Of Integer)("pulse2")
            End Get
            Set(ByVal value As Integer)
                Me("pulse2") = value
            End Set
        End Property
        ''' <summary>
        ''' objectid and elementid together name one OBJECTELEMENTS row; no relation checks that
        ''' such a row exists.
        ''' </summary>
        Public Property objectid As Integer
            Get
                Return GetField(Of Integer)("objectid")
            End Get
            Set(ByVal value As Integer)
                Me("objectid") = value
            End Set
        End Property
        Public Property elementid As Integer
            Get
                Return GetField(Of Integer)("elementid")
            End Get
            Set(ByVal value As Integer)
                Me("elementid") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Seven columns: the four shared ones, then addressto, snapshotnumber and snapshotdelay.
    ''' </summary>
    Public Class EVENTMAILDataTable
        Inherits cTypedTable(Of EVENTMAILRow)

        Public Sub New()
            ' snapshotnumber and snapshotdelay are Short; addressto is a single string.
            MyBase.New("EVENTMAIL", Function(builder) New EVENTMAILRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("eventsourceid", GetType(Integer)), _
                New DataColumn("serverid", GetType(Short)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("addressto", GetType(String)), New DataColumn("snapshotnumber", GetType(Short)), _
                New DataColumn("snapshotdelay", GetType(Short)))
        End Sub

        Public Function NewEVENTMAILRow() As EVENTMAILRow
            Return DirectCast(NewRow(), EVENTMAILRow)
        End Function

        Public Sub AddEVENTMAILRow(ByVal row As EVENTMAILRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveEVENTMAILRow(ByVal row As EVENTMAILRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Adds the mail fields to the shared event columns.
    ''' </summary>
    Public Class EVENTMAILRow
        Inherits EventActionRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' addressto holds all recipients in one string; this class does not split it.
        ''' </summary>
        Public Property addressto As String
            Get
                Return GetField(Of String)("addressto")
            End Get
            Set(ByVal value As String)
                Me("addressto") = value
            End Set
        End Property
        ''' <summary>
        ''' snapshotnumber is Short, so a count above 32767 cannot be stored.
        ''' </summary>
        Public Property snapshotnumber As Short
            Get
                Return GetField(Of Short)("snapshotnumber")
            End Get
            Set(ByVal value As Short)
                Me("snapshotnumber") = value
            End Set
        End Property
        Public Property snapshotdelay As Short
            Get
                Return GetField(Of Short)("snapshotdelay")
            End Get
            Set(ByVal value As Short)
                Me("snapshotdelay") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Fourteen columns: the four shared ones, then ten URL strings named url0 to url9.
    ''' </summary>
    Public Class EVENTURLDataTable
        Inherits cTypedTable(Of EVENTURLRow)

        Public Sub New()
            ' The URL columns sit at ordinals 4 to 13: url0 at 4, url9 at 13.
            MyBase.New("EVENTURL", Function(builder) New EVENTURLRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("eventsourceid", GetType(Integer)), _
                New DataColumn("serverid", GetType(Short)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("url0", GetType(String)), New DataColumn("url1", GetType(String)), _
                New DataColumn("url2", GetType(String)), New DataColumn("url3", GetType(String)), _
                New DataColumn("url4", GetType(String)), New DataColumn("url5", GetType(String)), _
                New DataColumn("url6", GetType(String)), New DataColumn("url7", GetType(String)), _
                New DataColumn("url8", GetType(String)), New DataColumn("url9", GetType(String)))
        End Sub

        Public Function NewEVENTURLRow() As EVENTURLRow
            Return DirectCast(NewRow(), EVENTURLRow)
        End Function

        Public Sub AddEVENTURLRow(ByVal row As EVENTURLRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveEVENTURLRow(ByVal row As EVENTURLRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' The ten URLs are separate properties, but the columns can also be looped over by name.
    ''' </summary>
    Public Class EVENTURLRow
        Inherits EventActionRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' A loop can read row("url" &amp; i) for i from 0 to 9. For i = 3 that gives "url3"; i =
        ''' 10 throws ArgumentException, since there is no url10 column.
        ''' </summary>
        Public Property url0 As String
            Get
                Return GetField(Of String)("url0")
            End Get
            Set(ByVal value As String)
                Me("url0") = value
            End Set
        End Property
        Public Property url1 As String
            Get
                Return GetField(Of String)("url1")
            End Get
            Set(ByVal value As String)
                Me("url1") = value
            End Set
        End Property
        Public Property url2 As String
            Get
                Return GetField(Of String)("url2")
            End Get
            Set(ByVal value As String)
                Me("url2") = value
            End Set
        End Property
        Public Property url3 As String
            Get
                Return GetField(Of String)("url3")
            End Get
            Set(ByVal value As String)
                Me("url3") = value
            End Set
        End Property
        Public Property url4 As String
            Get
                Return GetField(Of String)("url4")
            End Get
            Set(ByVal value As String)
                Me("url4") = value
            End Set
        End Property
        Public Property url5 As String
            Get
                Return GetField(Of String)("url5")
            End Get
            Set(ByVal value As String)
                Me("url5") = value
            End Set
        End Property
        Public Property url6 As String
            Get
                Return GetField(Of String)("url6")
            End Get
            Set(ByVal value As String)
                Me("url6") = value
            End Set
        End Property
        Public Property url7 As String
            Get
                Return GetField(Of String)("url7")
            End Get
            Set(ByVal value As String)
                Me("url7") = value
            End Set
        End Property
        Public Property url8 As String
            Get
                Return GetField(Of String)("url8")
            End Get
            Set(ByVal value As String)
                Me("url8") = value
            End Set
        End Property
        ''' <summary>
        ''' url9 is the last URL column. A tenth entry lands here, and an eleventh has no column.
        ''' </summary>
        Public Property url9 As String
            Get
                Return GetField(Of String)("url9")
            End Get
            Set(ByVal value As String)
                Me("url9") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Five columns. id is Short, like SERVERS.id; the other four are strings.
    ''' </summary>
    Public Class SMTPDataTable
        Inherits cTypedTable(Of SMTPRow)

        Public Sub New()
            ' Ordinals: id 0, server 1, addressfrom 2, username 3, password 4.
            MyBase.New("SMTP", Function(builder) New SMTPRow(builder), _
                New DataColumn("id", GetType(Short)), New DataColumn("server", GetType(String)), _
                New DataColumn("addressfrom", GetType(String)), New DataColumn("username", GetType(String)), _
                New DataColumn("password", GetType(String)))
        End Sub

        Public Function NewSMTPRow() As SMTPRow
            Return DirectCast(NewRow(), SMTPRow)
        End Function

        Public Sub AddSMTPRow(ByVal row As SMTPRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveSMTPRow(ByVal row As SMTPRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' A plain cTypedRow; SMTP rows share no columns with the event tables.
    ''' </summary>
    Public Class SMTPRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Short
            Get
                Return GetField(Of Short)("id")
            End Get
            Set(ByVal value As Short)
                Me("id") = value
            End Set
        End Property
        ''' <summary>
        ''' server is kept as text; this class does not parse or check it.
        ''' </summary>
        Public Property server As String
            Get
                Return GetField(Of String)("server")
            End Get
            Set(ByVal value As String)
                Me("server") = value
            End Set
        End Property
        Public Property addressfrom As String
            Get
                Return GetField(Of String)("addressfrom")
            End Get
            Set(ByVal value As String)
                Me("addressfrom") = value
            End Set
        End Property
        Public Property username As String
            Get
                Return GetField(Of String)("username")
            End Get
            Set(ByVal value As String)
                Me("username") = value
            End Set
        End Property
        Public Property password As String
            Get
                Return GetField(Of String)("password")
            End Get
            Set(ByVal value As String)
                Me("password") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Ties an object element (objectid and elementid, Integer) to a device (serverid and deviceid,
    ''' Short) and an event source (eventsourceid, Integer), plus a name.
    ''' </summary>
    Public Class DYNAMICSCHEDULEDataTable
        Inherits cTypedTable(Of DYNAMICSCHEDULERow)

        Public Sub New()
            ' There is no id column, so this row is not an EventActionRow even though it has
            ' eventsourceid, serverid and deviceid.
            MyBase.New("DYNAMICSCHEDULE", Function(builder) New DYNAMICSCHEDULERow(builder), _
                New DataColumn("objectid", GetType(Integer)), New DataColumn("elementid", GetType(Integer)), _
                New DataColumn("serverid", GetType(Short)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("eventsourceid", GetType(Integer)), New DataColumn("name", GetType(String)))
        End Sub

        Public Function NewDYNAMICSCHEDULERow() As DYNAMICSCHEDULERow
            Return DirectCast(NewRow(), DYNAMICSCHEDULERow)
        End Function

        Public Sub AddDYNAMICSCHEDULERow(ByVal row As DYNAMICSCHEDULERow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveDYNAMICSCHEDULERow(ByVal row As DYNAMICSCHEDULERow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Declares its own serverid and deviceid properties, with the same Short types as
    ''' EventActionRow.
    ''' </summary>
    Public Class DYNAMICSCHEDULERow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property objectid As Integer
            Get
                Return GetField(Of Integer)("objectid")
            End Get
            Set(ByVal value As Integer)
                Me("objectid") = value
            End Set
        End Property
        Public Property elementid As Integer
            Get
                Return GetField(Of Integer)("elementid")
            End Get
            Set(ByVal value As Integer)
                Me("elementid") = value
            End Set
        End Property
        Public Property serverid As Short
            Get
                Return GetField(Of Short)("serverid")
            End Get
            Set(ByVal value As Short)
                Me("serverid") = value
            End Set
        End Property
        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        ''' <summary>
        ''' eventsourceid is Integer, matching DEVICEEVENTSOURCES.id.
        ''' </summary>
        Public Property eventsourceid As Integer
            Get
                Return GetField(Of Integer)("eventsourceid")
            End Get
            Set(ByVal value As Integer)
                Me("eventsourceid") = value
            End Set
        End Property
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Three columns: id (Integer), code (String) and description (String).
    ''' </summary>
    Public Class DEVICEEVENTSOURCESDataTable
        Inherits cTypedTable(Of DEVICEEVENTSOURCESRow)

        Public Sub New()
            ' Ordinals: id 0, code 1, description 2.
            MyBase.New("DEVICEEVENTSOURCES", Function(builder) New DEVICEEVENTSOURCESRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("code", GetType(String)), _
                New DataColumn("description", GetType(String)))
        End Sub

        Public Function NewDEVICEEVENTSOURCESRow() As DEVICEEVENTSOURCESRow
            Return DirectCast(NewRow(), DEVICEEVENTSOURCESRow)
        End Function

        Public Sub AddDEVICEEVENTSOURCESRow(ByVal row As DEVICEEVENTSOURCESRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveDEVICEEVENTSOURCESRow(ByVal row As DEVICEEVENTSOURCESRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class DEVICEEVENTSOURCESRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        ''' <summary>
        ''' code is a string column stored as given; this class does no format check.
        ''' </summary>
        Public Property code As String
            Get
                Return GetField(Of String)("code")
            End Get
            Set(ByVal value As String)
                Me("code") = value
            End Set
        End Property
        Public Property description As String
            Get
                Return GetField(Of String)("description")
            End Get
            Set(ByVal value As String)
                Me("description") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Serial channel settings. encoding, baudrate and databits are Integer, while parity and
    ''' stopbits are stored as text.
    ''' </summary>
    Public Class EVENTCHANNELSDataTable
        Inherits cTypedTable(Of EVENTCHANNELSRow)

        Public Sub New()
            ' Ordinals: id 0, channel 1, encoding 2, baudrate 3, parity 4, databits 5, stopbits 6.
            MyBase.New("EVENTCHANNELS", Function(builder) New EVENTCHANNELSRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("channel", GetType(String)), _
                New DataColumn("encoding", GetType(Integer)), New DataColumn("baudrate", GetType(Integer)), _
                New DataColumn("parity", GetType(String)), New DataColumn("databits", GetType(Integer)), _
                New DataColumn("stopbits", GetType(String)))
        End Sub

        Public Function NewEVENTCHANNELSRow() As EVENTCHANNELSRow
            Return DirectCast(NewRow(), EVENTCHANNELSRow)
        End Function

        Public Sub AddEVENTCHANNELSRow(ByVal row As EVENTCHANNELSRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveEVENTCHANNELSRow(ByVal row As EVENTCHANNELSRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class EVENTCHANNELSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property channel As String
            Get
                Return GetField(Of String)("channel")
            End Get
            Set(ByVal value As String)
                Me("channel") = value
            End Set
        End Property
        Public Property encoding As Integer
            Get
                Return GetField(Of Integer)("encoding")
            End Get
            Set(ByVal value As Integer)
                Me("encoding") = value
            End Set
        End Property
        ''' <summary>
        ''' baudrate is Integer, so a rate such as 115200, which is too large for a Short, fits.
        ''' </summary>
        Public Property baudrate As Integer
            Get
                Return GetField(Of Integer)("baudrate")
            End Get
            Set(ByVal value As Integer)
                Me("baudrate") = value
            End Set
        End Property
        ''' <summary>
        ''' parity is a string, not a number or enum value; this row does no conversion.
        ''' </summary>
        Public Property parity As String
            Get
                Return GetField(Of String)("parity")
            End Get
            Set(ByVal value As String)
                Me("parity") = value
            End Set
        End Property
        Public Property databits As Integer
            Get
                Return GetField(Of Integer)("databits")
            End Get
            Set(ByVal value As Integer)
                Me("databits") = value
            End Set
        End Property
        ''' <summary>
        ''' stopbits is text as well, so comparing it with a number needs a conversion by the
        ''' caller.
        ''' </summary>
        Public Property stopbits As String
            Get
                Return GetField(Of String)("stopbits")
            End Get
            Set(ByVal value As String)
                Me("stopbits") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Seven columns: id, name, snmptype (Integer), and the strings snmpid, address, username and
    ''' password.
    ''' </summary>
    Public Class OBJECTSDataTable
        Inherits cTypedTable(Of OBJECTSRow)

        Public Sub New()
            ' snmptype is Integer while snmpid is a String, so the two are compared in different
            ' ways.
            MyBase.New("OBJECTS", Function(builder) New OBJECTSRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("name", GetType(String)), _
                New DataColumn("snmptype", GetType(Integer)), New DataColumn("snmpid", GetType(String)), _
                New DataColumn("address", GetType(String)), New DataColumn("username", GetType(String)), _
                New DataColumn("password", GetType(String)))
        End Sub

        Public Function NewOBJECTSRow() As OBJECTSRow
            Return DirectCast(NewRow(), OBJECTSRow)
        End Function

        Public Sub AddOBJECTSRow(ByVal row As OBJECTSRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveOBJECTSRow(ByVal row As OBJECTSRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' A plain cTypedRow; its id is the objectid used by OBJECTELEMENTS, EVENTOUTPUT and
    ''' DYNAMICSCHEDULE.
    ''' </summary>
    Public Class OBJECTSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
        Public Property snmptype As Integer
            Get
                Return GetField(Of Integer)("snmptype")
            End Get
            Set(ByVal value As Integer)
                Me("snmptype") = value
            End Set
        End Property
        Public Property snmpid As String
            Get
                Return GetField(Of String)("snmpid")
            End Get
            Set(ByVal value As String)
                Me("snmpid") = value
            End Set
        End Property
        Public Property address As String
            Get
                Return GetField(Of String)("address")
            End Get
            Set(ByVal value As String)
                Me("address") = value
            End Set
        End Property
        Public Property username As String
            Get
                Return GetField(Of String)("username")
            End Get
            Set(ByVal value As String)
                Me("username") = value
            End Set
        End Property
        Public Property password As String
            Get
                Return GetField(Of String)("password")
            End Get
            Set(ByVal value As String)
                Me("password") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Nine columns: the key pair objectid and elementid, then name, eventduration, snmpclass,
    ''' snmpnumber, dynamicsource, userid and extendedhandling. userid and extendedhandling have
    ''' null tests.
    ''' </summary>
    Public Class OBJECTELEMENTSDataTable
        Inherits cTypedTable(Of OBJECTELEMENTSRow)

        Public Sub New()
            ' Ordinals: objectid 0, elementid 1, name 2, eventduration 3, snmpclass 4, snmpnumber
            ' 5, dynamicsource 6, userid 7, extendedhandling 8.
            MyBase.New("OBJECTELEMENTS", Function(builder) New OBJECTELEMENTSRow(builder), _
                New DataColumn("objectid", GetType(Integer)), New DataColumn("elementid", GetType(Integer)), _
                New DataColumn("name", GetType(String)), New DataColumn("eventduration", GetType(Integer)), _
                New DataColumn("snmpclass", GetType(String)), New DataColumn("snmpnumber", GetType(Integer)), _
                New DataColumn("dynamicsource", GetType(Integer)), New DataColumn("userid", GetType(Integer)), _
                New DataColumn("extendedhandling", GetType(Integer)))
        End Sub

        Public Function NewOBJECTELEMENTSRow() As OBJECTELEMENTSRow
            Return DirectCast(NewRow(), OBJECTELEMENTSRow)
        End Function

        Public Sub AddOBJECTELEMENTSRow(ByVal row As OBJECTELEMENTSRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveOBJECTELEMENTSRow(ByVal row As OBJECTELEMENTSRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class OBJECTELEMENTSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property objectid As Integer
            Get
                Return GetField(Of Integer)("objectid")
            End Get
            Set(ByVal value As Integer)
                Me("objectid") = value
            End Set
        End Property
        Public Property elementid As Integer
            Get
                Return GetField(Of Integer)("elementid")
            End Get
            Set(ByVal value As Integer)
                Me("elementid") = value
            End Set
        End Property
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
        ''' <summary>
        ''' eventduration is Integer; this class attaches no unit to it.
        ''' </summary>
        Public Property eventduration As Integer
            Get
                Return GetField(Of Integer)("eventduration")
            End Get
            Set(ByVal value As Integer)
                Me("eventduration") = value
            End Set
        End Property
        ''' <summary>
        ''' snmpclass is a string and snmpnumber an Integer, kept in separate columns.
        ''' </summary>
        Public Property snmpclass As String
            Get
                Return GetField(Of String)("snmpclass")
            End Get
            Set(ByVal value As String)
                Me("snmpclass") = value
            End Set
        End Property
        Public Property snmpnumber As Integer
            Get
                Return GetField(Of Integer)("snmpnumber")
            End Get
            Set(ByVal value As Integer)
                Me("snmpnumber") = value
            End Set
        End Property
        Public Property dynamicsource As Integer
            Get
                Return GetField(Of Integer)("dynamicsource")
            End Get
            Set(ByVal value As Integer)
                Me("dynamicsource") = value
            End Set
        End Property
        ''' <summary>
        ''' userid may be DBNull, so IsuseridNull separates an element with no user from one that
        ''' has a user id.
        ''' </summary>
        Public Property userid As Integer
            Get
                Return GetField(Of Integer)("userid")
            End Get
            Set(ByVal value As Integer)
                Me("userid") = value
            End Set
        End Property
        ''' <summary>
        ''' Returns True on a fresh row and on a row read from XML that had no userid element.
        ''' </summary>
        Public Function IsuseridNull() As Boolean
            Return IsNull("userid")
        End Function
        Public Property extendedhandling As Integer
            Get
                Return GetField(Of Integer)("extendedhandling")
            End Get
            Set(ByVal value As Integer)
                Me("extendedhandling") = value
            End Set
        End Property
        ''' <summary>
        ''' Same test for extendedhandling: True while the column holds DBNull.
        ''' </summary>
        Public Function IsextendedhandlingNull() As Boolean
            Return IsNull("extendedhandling")
        End Function
    End Class

    ''' <summary>
    ''' Two columns: id (Integer) and address (String).
    ''' </summary>
    Public Class IPFILTERDataTable
        Inherits cTypedTable(Of IPFILTERRow)

        Public Sub New()
            MyBase.New("IPFILTER", Function(builder) New IPFILTERRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("address", GetType(String)))
        End Sub

        Public Function NewIPFILTERRow() As IPFILTERRow
            Return DirectCast(NewRow(), IPFILTERRow)
        End Function

        Public Sub AddIPFILTERRow(ByVal row As IPFILTERRow)
            Rows.Add(row)
        End Sub

        Public Sub RemoveIPFILTERRow(ByVal row As IPFILTERRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class IPFILTERRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        ''' <summary>
        ''' The address is stored as given; this row does not parse or check it.
        ''' </summary>
        Public Property address As String
            Get
                Return GetField(Of String)("address")
            End Get
            Set(ByVal value As String)
                Me("address") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Two columns, id and name. id is Integer, matching SERVERS.clusterid.
    ''' </summary>
    Public Class CLUSTERDataTable
        Inherits cTypedTable(Of CLUSTERRow)

        Public Sub New()
            MyBase.New("CLUSTER", Function(builder) New CLUSTERRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("name", GetType(String)))
        End Sub

        Public Function NewCLUSTERRow() As CLUSTERRow
            Return DirectCast(NewRow(), CLUSTERRow)
        End Function

        Public Sub AddCLUSTERRow(ByVal row As CLUSTERRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Servers with a matching clusterid keep that value after the cluster row is removed.
        ''' </summary>
        Public Sub RemoveCLUSTERRow(ByVal row As CLUSTERRow)
            Rows.Remove(row)
        End Sub
    End Class

    Public Class CLUSTERRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Five columns, with a typed add helper but no typed remove; removal goes through Rows.Remove.
    ''' </summary>
    Public Class CUSTOMBUTTONDataTable
        Inherits cTypedTable(Of CUSTOMBUTTONRow)

        Public Sub New()
            ' Ordinals: id 0, httpaction 1, description 2, username 3, password 4.
            MyBase.New("CUSTOMBUTTON", Function(builder) New CUSTOMBUTTONRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("httpaction", GetType(String)), _
                New DataColumn("description", GetType(String)), New DataColumn("username", GetType(String)), _
                New DataColumn("password", GetType(String)))
        End Sub

        Public Function NewCUSTOMBUTTONRow() As CUSTOMBUTTONRow
            Return DirectCast(NewRow(), CUSTOMBUTTONRow)
        End Function

        Public Sub AddCUSTOMBUTTONRow(ByVal row As CUSTOMBUTTONRow)
            Rows.Add(row)
        End Sub
    End Class

    Public Class CUSTOMBUTTONRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        ''' <summary>
        ''' httpaction is one string; this row does not parse or check it.
        ''' </summary>
        Public Property httpaction As String
            Get
                Return GetField(Of String)("httpaction")
            End Get
            Set(ByVal value As String)
                Me("httpaction") = value
            End Set
        End Property
        Public Property description As String
            Get
                Return GetField(Of String)("description")
            End Get
            Set(ByVal value As String)
                Me("description") = value
            End Set
        End Property
        Public Property username As String
            Get
                Return GetField(Of String)("username")
            End Get
            Set(ByVal value As String)
                Me("username") = value
            End Set
        End Property
        Public Property password As String
            Get
                Return GetField(Of String)("password")
            End Get
            Set(ByVal value As String)
                Me("password") = value
            End Set
        End Property
    End Class

    ''' <summary>The columns that the event action tables EVENTPTZ, EVENTOUTPUT, EVENTMAIL and EVENTURL share.</summary>
    Public MustInherit Class EventActionRow
        Inherits cTypedRow

        ''' <summary>
        ''' MustInherit together with a Protected constructor means only derived rows (EVENTPTZRow,
        ''' EVENTOUTPUTRow, EVENTMAILRow, EVENTURLRow) create instances, each through its table's
        ''' factory.
        ''' </summary>
        Protected Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' Any table whose row derives from this class must declare a column named id of type
        ''' Integer. Otherwise this property fails, because no such column exists.
        ''' </summary>
        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
            End Set
        End Property
        ''' <summary>
        ''' eventsourceid lets code that holds only an EventActionRow group actions of any of the
        ''' four kinds by event source.
        ''' </summary>
        Public Property eventsourceid As Integer
            Get
                Return GetField(Of Integer)("eventsourceid")
            End Get
            Set(ByVal value As Integer)
                Me("eventsourceid") = value
            End Set
        End Property
        ''' <summary>
        ''' serverid is Short in all four event action tables; a new action table with an Integer
        ''' serverid would not match this property's type.
        ''' </summary>
        Public Property serverid As Short
            Get
                Return GetField(Of Short)("serverid")
            End Get
            Set(ByVal value As Short)
                Me("serverid") = value
            End Set
        End Property
        ''' <summary>
        ''' deviceid is Short here as well, unlike SHAREDVIEWDEVICES.deviceid, which is Integer.
        ''' </summary>
        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
    End Class

End Class
