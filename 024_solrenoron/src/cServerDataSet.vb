''' <summary>
''' The data of one recorder server (devices, streams, recording rules, tours, event and time
''' sources ...), sent by the server as the XML that GetXml writes and read by the client with
''' ReadXml. Each table is a cTypedTable of its row class; only the columns that the program reads
''' or writes, or filters on, are here.
''' </summary>
Public Class cServerDataSet
    Inherits DataSet

    ''' <summary>
    ''' The table properties are read-only auto-properties with initializers, so each cServerDataSet
    ''' builds its own 22 tables exactly once and never swaps them. A reference taken to a table
    ''' stays valid for the life of the set. In VB these initializers run right after the MyBase.New
    ''' call and before the rest of Sub New. That order is why the AddRange call below already sees
    ''' every property filled in.
    ''' </summary>
    Public ReadOnly Property DEVICES As New DEVICESDataTable
    ''' <summary>
    ''' STREAMS rows point at their device through deviceid, which is declared Short just like
    ''' DEVICES.id. The two can therefore be matched by plain value comparison without any widening.
    ''' </summary>
    Public ReadOnly Property STREAMS As New STREAMSDataTable
    ''' <summary>
    ''' MOTIONCONFIGURATION keys its rows by a Short id, the same type as DEVICES.id.
    ''' </summary>
    Public ReadOnly Property MOTIONCONFIGURATION As New MOTIONCONFIGURATIONDataTable
    ''' <summary>
    ''' DEVICERECORDINGRULE holds four further rule ids per device, in addition to the single
    ''' recordingruleid column that DEVICES itself carries.
    ''' </summary>
    Public ReadOnly Property DEVICERECORDINGRULE As New DEVICERECORDINGRULEDataTable
    Public ReadOnly Property SYMBOLICNAMES As New SYMBOLICNAMESDataTable
    Public ReadOnly Property DYNAMICTYPES As New DYNAMICTYPESDataTable
    Public ReadOnly Property DYNAMICPROFILE As New DYNAMICPROFILEDataTable
    Public ReadOnly Property DYNAMICEVENT As New DYNAMICEVENTDataTable
    Public ReadOnly Property PRESETS As New PRESETSDataTable
    Public ReadOnly Property TOURS As New TOURSDataTable
    Public ReadOnly Property TOURACTIONS As New TOURACTIONSDataTable
    Public ReadOnly Property MOTIONWINDOWS As New MOTIONWINDOWSDataTable
    ''' <summary>
    ''' EVENTSOURCES defines four columns, but its row class exposes only extendedhandling as a
    ''' typed property. The other columns are reachable only through the row indexer.
    ''' </summary>
    Public ReadOnly Property EVENTSOURCES As New EVENTSOURCESDataTable
    Public ReadOnly Property RECORDINGRULES As New RECORDINGRULESDataTable
    Public ReadOnly Property MEDIASTORES As New MEDIASTORESDataTable
    Public ReadOnly Property RESTRICTIONS As New RESTRICTIONSDataTable
    Public ReadOnly Property TIMESOURCE As New TIMESOURCEDataTable
    Public ReadOnly Property ADMINEMAIL As New ADMINEMAILDataTable
    Public ReadOnly Property NOTIFICATION As New NOTIFICATIONDataTable
    ''' <summary>
    ''' SYSTEM2 is a name/value table with the columns variable and value. Its row class has a typed
    ''' property only for value.
    ''' </summary>
    Public ReadOnly Property SYSTEM2 As New SYSTEM2DataTable
    Public ReadOnly Property SPECIALDATES As New SPECIALDATESDataTable
    Public ReadOnly Property BACKUPTASK As New BACKUPTASKDataTable

    ''' <summary>
    ''' Builds the set with its fixed list of tables. No DataRelation, ForeignKeyConstraint,
    ''' UniqueConstraint or primary key is added, so the set enforces no links between tables.
    ''' Removing a device, for example, leaves its streams, presets and windows in their own tables
    ''' until code removes them too. Duplicate ids are accepted, and Rows.Find cannot be used on
    ''' these tables because they have no primary key.
    ''' </summary>
    Public Sub New()
        ' The string becomes the DataSetName, which GetXml writes as the root element and ReadXml
        ' expects around the table rows.
        MyBase.New("cServerDataSet")
        ' A table only belongs to the set once it is in this list. A table property left out here
        ' would still exist, but GetXml would not write its rows and the set would not read them.
        ' A DataTable can belong to only one DataSet, so these instances must not be added to
        ' another set.
        Tables.AddRange(New DataTable() {DEVICES, STREAMS, MOTIONCONFIGURATION, DEVICERECORDINGRULE, SYMBOLICNAMES, DYNAMICTYPES, _
            DYNAMICPROFILE, DYNAMICEVENT, PRESETS, TOURS, TOURACTIONS, MOTIONWINDOWS, _
            EVENTSOURCES, RECORDINGRULES, MEDIASTORES, RESTRICTIONS, TIMESOURCE, ADMINEMAIL, _
            NOTIFICATION, SYSTEM2, SPECIALDATES, BACKUPTASK})
    End Sub

    ''' <summary>
    ''' A typed table over cTypedTable(Of DEVICESRow) that holds one row per device. All of its
    ''' columns are declared in the constructor, and its rows are read and written by column name
    ''' through DEVICESRow.
    ''' </summary>
    Public Class DEVICESDataTable
        Inherits cTypedTable(Of DEVICESRow)

        ''' <summary>
        ''' Declares the 27 device columns with their CLR types. None of them sets AllowDBNull to
        ''' False, a DefaultValue or Unique. A fresh row therefore holds DBNull in every column, and
        ''' two rows may share the same id.
        ''' </summary>
        Public Sub New()
            ' The lambda is the row factory handed to the base class. It is what makes rows of
            ' this table DEVICESRow instances, which NewDEVICESRow relies on. The column names
            ' given here must match the names used in DEVICESRow and the element names in the
            ' server XML.
            MyBase.New("DEVICES", Function(builder) New DEVICESRow(builder), _
                New DataColumn("id", GetType(Short)), New DataColumn("name", GetType(String)), _
                New DataColumn("devicetypeid", GetType(Integer)), New DataColumn("address", GetType(String)), _
                New DataColumn("port", GetType(Short)), New DataColumn("username", GetType(String)), _
                New DataColumn("password", GetType(String)), New DataColumn("ptz", GetType(Short)), _
                New DataColumn("recordingruleid", GetType(Integer)), New DataColumn("audiomode", GetType(Short)), _
                New DataColumn("persistent", GetType(Short)), New DataColumn("tourid", GetType(Integer)), _
                New DataColumn("geolevel", GetType(Integer)), New DataColumn("geocoorx", GetType(Double)), _
                New DataColumn("geocoory", GetType(Double)), New DataColumn("geofontset", GetType(String)), _
                New DataColumn("geosymbol", GetType(Integer)), New DataColumn("geocolor", GetType(Integer)), _
                New DataColumn("lpr", GetType(Integer)), New DataColumn("lprrepeat", GetType(Integer)), _
                New DataColumn("usessl", GetType(Short)), New DataColumn("mediastoreid", GetType(Integer)), _
                New DataColumn("audiodeviceid", GetType(Integer)), New DataColumn("detailoffset", GetType(Short)), _
                New DataColumn("recordoffset", GetType(Short)), New DataColumn("encrypt", GetType(Short)), _
                New DataColumn("timesync", GetType(Short)))
        End Sub

        ''' <summary>
        ''' Returns a new row that is not yet in the table, with every column at DBNull until it is
        ''' set. DirectCast only succeeds because the factory above builds DEVICESRow. If that
        ''' lambda is changed to build another type, this throws InvalidCastException.
        ''' </summary>
        Public Function NewDEVICESRow() As DEVICESRow
            Return DirectCast(NewRow(), DEVICESRow)
        End Function

        ''' <summary>
        ''' The row must come from NewDEVICESRow of this table and must not already be added.
        ''' DataRowCollection.Add throws ArgumentException for a row that already belongs to this or
        ''' another table.
        ''' </summary>
        Public Sub AddDEVICESRow(ByVal row As DEVICESRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' DataRowCollection.Remove is the same as Delete followed by AcceptChanges. The row leaves
        ''' the table at once and will not show up in GetChanges as a deleted row. Rows in other
        ''' tables that refer to this device are not touched.
        ''' </summary>
        Public Sub RemoveDEVICESRow(ByVal row As DEVICESRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one device row. Each property reads and writes the column of the same name,
    ''' so the row adds no state of its own beyond the DataRow values.
    ''' </summary>
    Public Class DEVICESRow
        Inherits cTypedRow

        ''' <summary>
        ''' Friend, so rows are created only inside this assembly. Here that means the factory
        ''' lambda in DEVICESDataTable, given the builder the table passes in.
        ''' </summary>
        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' id is Short, so device ids range from -32768 to 32767. STREAMS, MOTIONCONFIGURATION,
        ''' DEVICERECORDINGRULE, DYNAMICPROFILE, DYNAMICEVENT, PRESETS, TOURS, TOURACTIONS,
        ''' MOTIONWINDOWS and EVENTSOURCES all hold their deviceid as Short as well.
        ''' </summary>
        Public Property id As Short
            Get
                ' Reads through the base helper GetField by column name. The type argument is the
                ' same type the constructor declared for the column.
                Return GetField(Of Short)("id")
            End Get
            Set(ByVal value As Short)
                ' Writes through the DataRow indexer by name. A column name missing from the table
                ' throws ArgumentException at run time, not at compile time, so the strings here
                ' must stay in step with the constructor.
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
        ''' devicetypeid is Integer while DYNAMICTYPES.id is Short. Matching a device to its type
        ''' therefore compares values of different widths.
        ''' </summary>
        Public Property devicetypeid As Integer
            Get
                Return GetField(Of Integer)("devicetypeid")
            End Get
            Set(ByVal value As Integer)
                Me("devicetypeid") = value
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
        ''' <summary>
        ''' port is a Short column with a Short setter, so the stored range is -32768 to 32767. A
        ''' value such as 8080 fits. A number above 32767 fails when it is converted to Short before
        ''' the setter is reached, not inside it.
        ''' </summary>
        Public Property port As Short
            Get
                Return GetField(Of Short)("port")
            End Get
            Set(ByVal value As Short)
                Me("port") = value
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
        ''' <summary>
        ''' The password column is a plain String; nothing in this row class transforms the value on
        ''' the way in or out.
        ''' </summary>
        Public Property password As String
            Get
                Return GetField(Of String)("password")
            End Get
            Set(ByVal value As String)
                Me("password") = value
            End Set
        End Property
        Public Property ptz As Short
            Get
                Return GetField(Of Short)("ptz")
            End Get
            Set(ByVal value As Short)
                Me("ptz") = value
            End Set
        End Property
        ''' <summary>
        ''' recordingruleid is Integer, the same type as RECORDINGRULES.id and as the four
        ''' recordingruleidN columns of DEVICERECORDINGRULE.
        ''' </summary>
        Public Property recordingruleid As Integer
            Get
                Return GetField(Of Integer)("recordingruleid")
            End Get
            Set(ByVal value As Integer)
                Me("recordingruleid") = value
            End Set
        End Property
        Public Property audiomode As Short
            Get
                Return GetField(Of Short)("audiomode")
            End Get
            Set(ByVal value As Short)
                Me("audiomode") = value
            End Set
        End Property
        Public Property persistent As Short
            Get
                Return GetField(Of Short)("persistent")
            End Get
            Set(ByVal value As Short)
                Me("persistent") = value
            End Set
        End Property
        Public Property tourid As Integer
            Get
                Return GetField(Of Integer)("tourid")
            End Get
            Set(ByVal value As Integer)
                Me("tourid") = value
            End Set
        End Property
        Public Property geolevel As Integer
            Get
                Return GetField(Of Integer)("geolevel")
            End Get
            Set(ByVal value As Integer)
                Me("geolevel") = value
            End Set
        End Property
        ''' <summary>
        ''' geocoorx and geocoory are Double columns; DataSet XML writes them in an invariant
        ''' culture format, so the decimal separator does not depend on the machine's locale.
        ''' </summary>
        Public Property geocoorx As Double
            Get
                Return GetField(Of Double)("geocoorx")
            End Get
            Set(ByVal value As Double)
                Me("geocoorx") = value
            End Set
        End Property
        Public Property geocoory As Double
            Get
                Return GetField(Of Double)("geocoory")
            End Get
            Set(ByVal value As Double)
                Me("geocoory") = value
            End Set
        End Property
        Public Property geofontset As String
            Get
                Return GetField(Of String)("geofontset")
            End Get
            Set(ByVal value As String)
                Me("geofontset") = value
            End Set
        End Property
        Public Property geosymbol As Integer
            Get
                Return GetField(Of Integer)("geosymbol")
            End Get
            Set(ByVal value As Integer)
                Me("geosymbol") = value
            End Set
        End Property
        Public Property geocolor As Integer
            Get
                Return GetField(Of Integer)("geocolor")
            End Get
            Set(ByVal value As Integer)
                Me("geocolor") = value
            End Set
        End Property
        Public Property lpr As Integer
            Get
                Return GetField(Of Integer)("lpr")
            End Get
            Set(ByVal value As Integer)
                Me("lpr") = value
            End Set
        End Property
        Public Property lprrepeat As Integer
            Get
                Return GetField(Of Integer)("lprrepeat")
            End Get
            Set(ByVal value As Integer)
                Me("lprrepeat") = value
            End Set
        End Property
        Public Property usessl As Short
            Get
                Return GetField(Of Short)("usessl")
            End Get
            Set(ByVal value As Short)
                Me("usessl") = value
            End Set
        End Property
        ''' <summary>
        ''' mediastoreid is Integer, the type of MEDIASTORES.id.
        ''' </summary>
        Public Property mediastoreid As Integer
            Get
                Return GetField(Of Integer)("mediastoreid")
            End Get
            Set(ByVal value As Integer)
                Me("mediastoreid") = value
            End Set
        End Property
        Public Property audiodeviceid As Integer
            Get
                Return GetField(Of Integer)("audiodeviceid")
            End Get
            Set(ByVal value As Integer)
                Me("audiodeviceid") = value
            End Set
        End Property
        Public Property detailoffset As Short
            Get
                Return GetField(Of Short)("detailoffset")
            End Get
            Set(ByVal value As Short)
                Me("detailoffset") = value
            End Set
        End Property
        Public Property recordoffset As Short
            Get
                Return GetField(Of Short)("recordoffset")
            End Get
            Set(ByVal value As Short)
                Me("recordoffset") = value
            End Set
        End Property
        ''' <summary>
        ''' encrypt is one of the two device columns with a null test. A row read from XML that has
        ''' no encrypt element holds DBNull here, and IsencryptNull lets callers check for that
        ''' before reading.
        ''' </summary>
        Public Property encrypt As Short
            Get
                Return GetField(Of Short)("encrypt")
            End Get
            Set(ByVal value As Short)
                Me("encrypt") = value
            End Set
        End Property
        ''' <summary>
        ''' True when the encrypt column holds DBNull, which is the case for a new row until it is
        ''' set, or for a loaded row that carried no value.
        ''' </summary>
        Public Function IsencryptNull() As Boolean
            Return IsNull("encrypt")
        End Function
        Public Property timesync As Short
            Get
                Return GetField(Of Short)("timesync")
            End Get
            Set(ByVal value As Short)
                Me("timesync") = value
            End Set
        End Property
        ''' <summary>
        ''' The same null test as IsencryptNull, for the timesync column.
        ''' </summary>
        Public Function IstimesyncNull() As Boolean
            Return IsNull("timesync")
        End Function
    End Class

    ''' <summary>
    ''' A typed table of device streams, one row per stream, built the same way as DEVICESDataTable
    ''' with its own column list and factory.
    ''' </summary>
    Public Class STREAMSDataTable
        Inherits cTypedTable(Of STREAMSRow)

        ''' <summary>
        ''' Seventeen columns; the row factory builds STREAMSRow. No column is marked unique, so the
        ''' table does not stop the same deviceid and streamid pair from appearing twice.
        ''' </summary>
        Public Sub New()
            MyBase.New("STREAMS", Function(builder) New STREAMSRow(builder), _
                New DataColumn("deviceid", GetType(Short)), New DataColumn("streamid", GetType(Integer)), _
                New DataColumn("mediatypeid", GetType(Integer)), New DataColumn("resolutionid", GetType(Integer)), _
                New DataColumn("framerate", GetType(Integer)), New DataColumn("primaryframerate", GetType(Integer)), _
                New DataColumn("secondaryframerate", GetType(Integer)), New DataColumn("compression", GetType(Integer)), _
                New DataColumn("profile", GetType(String)), New DataColumn("bitrate", GetType(Integer)), _
                New DataColumn("maxbitrate", GetType(Integer)), New DataColumn("bitratepriority", GetType(Integer)), _
                New DataColumn("rotation", GetType(Integer)), New DataColumn("custom", GetType(Short)), _
                New DataColumn("virtual", GetType(Short)), New DataColumn("token", GetType(String)), _
                New DataColumn("buffer", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached STREAMSRow whose columns are all DBNull until set. The cast depends on the
        ''' factory in the constructor.
        ''' </summary>
        Public Function NewSTREAMSRow() As STREAMSRow
            Return DirectCast(NewRow(), STREAMSRow)
        End Function

        ''' <summary>
        ''' Adds a row made by NewSTREAMSRow. Adding it twice, or adding a row from another table,
        ''' throws ArgumentException.
        ''' </summary>
        Public Sub AddSTREAMSRow(ByVal row As STREAMSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes and detaches the row at once, as Delete plus AcceptChanges would, so it is not
        ''' reported later as a deleted change.
        ''' </summary>
        Public Sub RemoveSTREAMSRow(ByVal row As STREAMSRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one stream row; every property maps to the column of the same name.
    ''' </summary>
    Public Class STREAMSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' deviceid is Short, the type of DEVICES.id.
        ''' </summary>
        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        ''' <summary>
        ''' streamid is Integer, so it is wider than the device id it is paired with.
        ''' </summary>
        Public Property streamid As Integer
            Get
                Return GetField(Of Integer)("streamid")
            End Get
            Set(ByVal value As Integer)
                Me("streamid") = value
            End Set
        End Property
        Public Property mediatypeid As Integer
            Get
                Return GetField(Of Integer)("mediatypeid")
            End Get
            Set(ByVal value As Integer)
                Me("mediatypeid") = value
            End Set
        End Property
        Public Property resolutionid As Integer
            Get
                Return GetField(Of Integer)("resolutionid")
            End Get
            Set(ByVal value As Integer)
                Me("resolutionid") = value
            End Set
        End Property
        Public Property framerate As Integer
            Get
                Return GetField(Of Integer)("framerate")
            End Get
            Set(ByVal value As Integer)
                Me("framerate") = value
            End Set
        End Property
        Public Property primaryframerate As Integer
            Get
                Return GetField(Of Integer)("primaryframerate")
            End Get
            Set(ByVal value As Integer)
                Me("primaryframerate") = value
            End Set
        End Property
        Public Property secondaryframerate As Integer
            Get
                Return GetField(Of Integer)("secondaryframerate")
            End Get
            Set(ByVal value As Integer)
                Me("secondaryframerate") = value
            End Set
        End Property
        Public Property compression As Integer
            Get
                Return GetField(Of Integer)("compression")
            End Get
            Set(ByVal value As Integer)
                Me("compression") = value
            End Set
        End Property
        ''' <summary>
        ''' profile is kept as free text in a String column; this class places no limit on its
        ''' length or format.
        ''' </summary>
        Public Property profile As String
            Get
                Return GetField(Of String)("profile")
            End Get
            Set(ByVal value As String)
                Me("profile") = value
            End Set
        End Property
        Public Property bitrate As Integer
            Get
                Return GetField(Of Integer)("bitrate")
            End Get
            Set(ByVal value As Integer)
                Me("bitrate") = value
            End Set
        End Property
        Public Property maxbitrate As Integer
            Get
                Return GetField(Of Integer)("maxbitrate")
            End Get
            Set(ByVal value As Integer)
                Me("maxbitrate") = value
            End Set
        End Property
        Public Property bitratepriority As Integer
            Get
                Return GetField(Of Integer)("bitratepriority")
            End Get
            Set(ByVal value As Integer)
                Me("bitratepriority") = value
            End Set
        End Property
        Public Property rotation As Integer
            Get
                Return GetField(Of Integer)("rotation")
            End Get
            Set(ByVal value As Integer)
                Me("rotation") = value
            End Set
        End Property
        Public Property custom As Short
            Get
                Return GetField(Of Short)("custom")
            End Get
            Set(ByVal value As Short)
                Me("custom") = value
            End Set
        End Property
        ''' <summary>
        ''' virtual is a Short column; its getter and setter pass the value through unchanged.
        ''' </summary>
        Public Property virtual As Short
            Get
                Return GetField(Of Short)("virtual")
            End Get
            Set(ByVal value As Short)
                Me("virtual") = value
            End Set
        End Property
        Public Property token As String
            Get
                Return GetField(Of String)("token")
            End Get
            Set(ByVal value As String)
                Me("token") = value
            End Set
        End Property
        ''' <summary>
        ''' buffer is the only stream column with a null test, IsbufferNull.
        ''' </summary>
        Public Property buffer As Integer
            Get
                Return GetField(Of Integer)("buffer")
            End Get
            Set(ByVal value As Integer)
                Me("buffer") = value
            End Set
        End Property
        ''' <summary>
        ''' True when the buffer column holds DBNull. Callers can test this before reading the
        ''' Integer property on rows that did not carry the value.
        ''' </summary>
        Public Function IsbufferNull() As Boolean
            Return IsNull("buffer")
        End Function
    End Class

    ''' <summary>
    ''' Per-device motion settings, keyed by a Short id.
    ''' </summary>
    Public Class MOTIONCONFIGURATIONDataTable
        Inherits cTypedTable(Of MOTIONCONFIGURATIONRow)

        ''' <summary>
        ''' Six columns, from id to mask. A fresh row has every one of them at DBNull.
        ''' </summary>
        Public Sub New()
            MyBase.New("MOTIONCONFIGURATION", Function(builder) New MOTIONCONFIGURATIONRow(builder), _
                New DataColumn("id", GetType(Short)), New DataColumn("sensitivity", GetType(Integer)), _
                New DataColumn("history", GetType(Integer)), New DataColumn("objectsize", GetType(Integer)), _
                New DataColumn("fpm", GetType(Integer)), New DataColumn("mask", GetType(String)))
        End Sub

        ''' <summary>
        ''' A detached row for this table. The DirectCast relies on the factory building
        ''' MOTIONCONFIGURATIONRow.
        ''' </summary>
        Public Function NewMOTIONCONFIGURATIONRow() As MOTIONCONFIGURATIONRow
            Return DirectCast(NewRow(), MOTIONCONFIGURATIONRow)
        End Function

        ''' <summary>
        ''' Adds a row made by NewMOTIONCONFIGURATIONRow; a row can be in only one table at a time.
        ''' </summary>
        Public Sub AddMOTIONCONFIGURATIONRow(ByVal row As MOTIONCONFIGURATIONRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removing detaches the row immediately; it will not appear in GetChanges.
        ''' </summary>
        Public Sub RemoveMOTIONCONFIGURATIONRow(ByVal row As MOTIONCONFIGURATIONRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one motion configuration row.
    ''' </summary>
    Public Class MOTIONCONFIGURATIONRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' id is Short, the same type as DEVICES.id.
        ''' </summary>
        Public Property id As Short
            Get
                Return GetField(Of Short)("id")
            End Get
            Set(ByVal value As Short)
                Me("id") = value
            End Set
        End Property
        Public Property sensitivity As Integer
            Get
                Return GetField(Of Integer)("sensitivity")
            End Get
            Set(ByVal value As Integer)
                Me("sensitivity") = value
            End Set
        End Property
        Public Property history As Integer
            Get
                Return GetField(Of Integer)("history")
            End Get
            Set(ByVal value As Integer)
                Me("history") = value
            End Set
        End Property
        Public Property objectsize As Integer
            Get
                Return GetField(Of Integer)("objectsize")
            End Get
            Set(ByVal value As Integer)
                Me("objectsize") = value
            End Set
        End Property
        Public Property fpm As Integer
            Get
                Return GetField(Of Integer)("fpm")
            End Get
            Set(ByVal value As Integer)
                Me("fpm") = value
            End Set
        End Property
        ''' <summary>
        ''' mask is held as a String; this class does not parse or check its contents.
        ''' </summary>
        Public Property mask As String
            Get
                Return GetField(Of String)("mask")
            End Get
            Set(ByVal value As String)
                Me("mask") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds up to four extra recording rule ids per device, one column each.
    ''' </summary>
    Public Class DEVICERECORDINGRULEDataTable
        Inherits cTypedTable(Of DEVICERECORDINGRULERow)

        ''' <summary>
        ''' The rule columns are numbered 2 to 5, and all are Integer like RECORDINGRULES.id. None
        ''' of them is required, so any of them may be DBNull.
        ''' </summary>
        Public Sub New()
            MyBase.New("DEVICERECORDINGRULE", Function(builder) New DEVICERECORDINGRULERow(builder), _
                New DataColumn("deviceid", GetType(Short)), New DataColumn("recordingruleid2", GetType(Integer)), _
                New DataColumn("recordingruleid3", GetType(Integer)), New DataColumn("recordingruleid4", GetType(Integer)), _
                New DataColumn("recordingruleid5", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached row with all five columns at DBNull until set.
        ''' </summary>
        Public Function NewDEVICERECORDINGRULERow() As DEVICERECORDINGRULERow
            Return DirectCast(NewRow(), DEVICERECORDINGRULERow)
        End Function

        ''' <summary>
        ''' Adds the row. Because the table has no unique constraint, a second row for the same
        ''' deviceid is accepted.
        ''' </summary>
        Public Sub AddDEVICERECORDINGRULERow(ByVal row As DEVICERECORDINGRULERow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Detaches the row without leaving a deleted entry for change tracking.
        ''' </summary>
        Public Sub RemoveDEVICERECORDINGRULERow(ByVal row As DEVICERECORDINGRULERow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one device-to-rules row.
    ''' </summary>
    Public Class DEVICERECORDINGRULERow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' deviceid is Short, matching DEVICES.id.
        ''' </summary>
        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        ''' <summary>
        ''' recordingruleid2 through recordingruleid5 are Integer; their getters and setters each
        ''' use their own column name.
        ''' </summary>
        Public Property recordingruleid2 As Integer
            Get
                Return GetField(Of Integer)("recordingruleid2")
            End Get
            Set(ByVal value As Integer)
                Me("recordingruleid2") = value
            End Set
        End Property
        Public Property recordingruleid3 As Integer
            Get
                Return GetField(Of Integer)("recordingruleid3")
            End Get
            Set(ByVal value As Integer)
                Me("recordingruleid3") = value
            End Set
        End Property
        Public Property recordingruleid4 As Integer
            Get
                Return GetField(Of Integer)("recordingruleid4")
            End Get
            Set(ByVal value As Integer)
                Me("recordingruleid4") = value
            End Set
        End Property
        Public Property recordingruleid5 As Integer
            Get
                Return GetField(Of Integer)("recordingruleid5")
            End Get
            Set(ByVal value As Integer)
                Me("recordingruleid5") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Named entries per device, grouped by a string group and a numeric nameid.
    ''' </summary>
    Public Class SYMBOLICNAMESDataTable
        Inherits cTypedTable(Of SYMBOLICNAMESRow)

        ''' <summary>
        ''' id is Integer here while deviceid is Short, so this table's own key is wider than the
        ''' device key it refers to.
        ''' </summary>
        Public Sub New()
            MyBase.New("SYMBOLICNAMES", Function(builder) New SYMBOLICNAMESRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("group", GetType(String)), New DataColumn("nameid", GetType(Integer)), _
                New DataColumn("name", GetType(String)))
        End Sub

        ''' <summary>
        ''' A detached SYMBOLICNAMESRow; the cast depends on the factory.
        ''' </summary>
        Public Function NewSYMBOLICNAMESRow() As SYMBOLICNAMESRow
            Return DirectCast(NewRow(), SYMBOLICNAMESRow)
        End Function

        ''' <summary>
        ''' Adds a row; the table itself checks no uniqueness of id.
        ''' </summary>
        Public Sub AddSYMBOLICNAMESRow(ByVal row As SYMBOLICNAMESRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes and detaches the row at once.
        ''' </summary>
        Public Sub RemoveSYMBOLICNAMESRow(ByVal row As SYMBOLICNAMESRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one symbolic name row.
    ''' </summary>
    Public Class SYMBOLICNAMESRow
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
        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        ''' <summary>
        ''' The column is named group; the property and the indexer string must both stay group for
        ''' reads, writes and the XML element to line up.
        ''' </summary>
        Public Property group As String
            Get
                Return GetField(Of String)("group")
            End Get
            Set(ByVal value As String)
                Me("group") = value
            End Set
        End Property
        Public Property nameid As Integer
            Get
                Return GetField(Of Integer)("nameid")
            End Get
            Set(ByVal value As Integer)
                Me("nameid") = value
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
    ''' One row per device type, with an id of type Short.
    ''' </summary>
    Public Class DYNAMICTYPESDataTable
        Inherits cTypedTable(Of DYNAMICTYPESRow)

        Public Sub New()
            ' Nineteen columns. Only id, typename and friendname are not Integer; the rest are
            ' Integer flags and counts.
            MyBase.New("DYNAMICTYPES", Function(builder) New DYNAMICTYPESRow(builder), _
                New DataColumn("id", GetType(Short)), New DataColumn("typename", GetType(String)), _
                New DataColumn("autptz", GetType(Integer)), New DataColumn("ports", GetType(Integer)), _
                New DataColumn("brandid", GetType(Integer)), New DataColumn("motiondetection", GetType(Integer)), _
                New DataColumn("inputs", GetType(Integer)), New DataColumn("outputs", GetType(Integer)), _
                New DataColumn("audiomode", GetType(Integer)), New DataColumn("friendname", GetType(String)), _
                New DataColumn("customstreams", GetType(Integer)), New DataColumn("autotracking", GetType(Integer)), _
                New DataColumn("patrolling", GetType(Integer)), New DataColumn("relativezoom", GetType(Integer)), _
                New DataColumn("fakevideo", GetType(Integer)), New DataColumn("virtualports", GetType(Integer)), _
                New DataColumn("sharedtypeid", GetType(Integer)), New DataColumn("analytics", GetType(Integer)), _
                New DataColumn("authtype", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached DYNAMICTYPESRow with every column at DBNull.
        ''' </summary>
        Public Function NewDYNAMICTYPESRow() As DYNAMICTYPESRow
            Return DirectCast(NewRow(), DYNAMICTYPESRow)
        End Function

        ''' <summary>
        ''' Adds a row made by NewDYNAMICTYPESRow of this table.
        ''' </summary>
        Public Sub AddDYNAMICTYPESRow(ByVal row As DYNAMICTYPESRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removing a type detaches it at once. Devices whose devicetypeid holds that value are
        ''' left unchanged.
        ''' </summary>
        Public Sub RemoveDYNAMICTYPESRow(ByVal row As DYNAMICTYPESRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one device type row.
    ''' </summary>
    Public Class DYNAMICTYPESRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' id is Short while DEVICES.devicetypeid is Integer. A lookup widens this value to compare
        ''' the two.
        ''' </summary>
        Public Property id As Short
            Get
                Return GetField(Of Short)("id")
            End Get
            Set(ByVal value As Short)
                Me("id") = value
            End Set
        End Property
        Public Property typename As String
            Get
                Return GetField(Of String)("typename")
            End Get
            Set(ByVal value As String)
                Me("typename") = value
            End Set
        End Property
        Public Property autptz As Integer
            Get
                Return GetField(Of Integer)("autptz")
            End Get
            Set(ByVal value As Integer)
                Me("autptz") = value
            End Set
        End Property
        Public Property ports As Integer
            Get
                Return GetField(Of Integer)("ports")
            End Get
            Set(ByVal value As Integer)
                Me("ports") = value
            End Set
        End Property
        Public Property brandid As Integer
            Get
                Return GetField(Of Integer)("brandid")
            End Get
            Set(ByVal value As Integer)
                Me("brandid") = value
            End Set
        End Property
        Public Property motiondetection As Integer
            Get
                Return GetField(Of Integer)("motiondetection")
            End Get
            Set(ByVal value As Integer)
                Me("motiondetection") = value
            End Set
        End Property
        Public Property inputs As Integer
            Get
                Return GetField(Of Integer)("inputs")
            End Get
            Set(ByVal value As Integer)
                Me("inputs") = value
            End Set
        End Property
        Public Property outputs As Integer
            Get
                Return GetField(Of Integer)("outputs")
            End Get
            Set(ByVal value As Integer)
                Me("outputs") = value
            End Set
        End Property
        Public Property audiomode As Integer
            Get
                Return GetField(Of Integer)("audiomode")
            End Get
            Set(ByVal value As Integer)
                Me("audiomode") = value
            End Set
        End Property
        Public Property friendname As String
            Get
                Return GetField(Of String)("friendname")
            End Get
            Set(ByVal value As String)
                Me("friendname") = value
            End Set
        End Property
        Public Property customstreams As Integer
            Get
                Return GetField(Of Integer)("customstreams")
            End Get
            Set(ByVal value As Integer)
                Me("customstreams") = value
            End Set
        End Property
        Public Property autotracking As Integer
            Get
                Return GetField(Of Integer)("autotracking")
            End Get
            Set(ByVal value As Integer)
                Me("autotracking") = value
            End Set
        End Property
        Public Property patrolling As Integer
            Get
                Return GetField(Of Integer)("patrolling")
            End Get
            Set(ByVal value As Integer)
                Me("patrolling") = value
            End Set
        End Property
        Public Property relativezoom As Integer
            Get
                Return GetField(Of Integer)("relativezoom")
            End Get
            Set(ByVal value As Integer)
                Me("relativezoom") = value
            End Set
        End Property
        Public Property fakevideo As Integer
            Get
                Return GetField(Of Integer)("fakevideo")
            End Get
            Set(ByVal value As Integer)
                Me("fakevideo") = value
            End Set
        End Property
        Public Property virtualports As Integer
            Get
                Return GetField(Of Integer)("virtualports")
            End Get
            Set(ByVal value As Integer)
                Me("virtualports") = value
            End Set
        End Property
        Public Property sharedtypeid As Integer
            Get
                Return GetField(Of Integer)("sharedtypeid")
            End Get
            Set(ByVal value As Integer)
                Me("sharedtypeid") = value
            End Set
        End Property
        Public Property analytics As Integer
            Get
                Return GetField(Of Integer)("analytics")
            End Get
            Set(ByVal value As Integer)
                Me("analytics") = value
            End Set
        End Property
        Public Property authtype As Integer
            Get
                Return GetField(Of Integer)("authtype")
            End Get
            Set(ByVal value As Integer)
                Me("authtype") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Profiles reported per device, each with a profileid, a token and a name.
    ''' </summary>
    Public Class DYNAMICPROFILEDataTable
        Inherits cTypedTable(Of DYNAMICPROFILERow)

        Public Sub New()
            ' Five columns. removed is an Integer column in the row, separate from Rows.Remove.
            MyBase.New("DYNAMICPROFILE", Function(builder) New DYNAMICPROFILERow(builder), _
                New DataColumn("deviceid", GetType(Short)), New DataColumn("profileid", GetType(Integer)), _
                New DataColumn("token", GetType(String)), New DataColumn("name", GetType(String)), _
                New DataColumn("removed", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached row with all columns at DBNull.
        ''' </summary>
        Public Function NewDYNAMICPROFILERow() As DYNAMICPROFILERow
            Return DirectCast(NewRow(), DYNAMICPROFILERow)
        End Function

        ''' <summary>
        ''' Adds the row to this table; the same row cannot be added twice.
        ''' </summary>
        Public Sub AddDYNAMICPROFILERow(ByVal row As DYNAMICPROFILERow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Takes the row out of the table. This differs from setting the removed column, which
        ''' keeps the row in place.
        ''' </summary>
        Public Sub RemoveDYNAMICPROFILERow(ByVal row As DYNAMICPROFILERow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one profile row.
    ''' </summary>
    Public Class DYNAMICPROFILERow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        Public Property profileid As Integer
            Get
                Return GetField(Of Integer)("profileid")
            End Get
            Set(ByVal value As Integer)
                Me("profileid") = value
            End Set
        End Property
        Public Property token As String
            Get
                Return GetField(Of String)("token")
            End Get
            Set(ByVal value As String)
                Me("token") = value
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
        ''' removed is stored as an Integer value inside the row; setting it does not take the row
        ''' out of the table.
        ''' </summary>
        Public Property removed As Integer
            Get
                Return GetField(Of Integer)("removed")
            End Get
            Set(ByVal value As Integer)
                Me("removed") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Event sources reported per device, each with its token, name and start and stop conditions
    ''' as text.
    ''' </summary>
    Public Class DYNAMICEVENTDataTable
        Inherits cTypedTable(Of DYNAMICEVENTRow)

        Public Sub New()
            ' Seven columns. startcondition and stopcondition are Strings that this class stores
            ' without parsing.
            MyBase.New("DYNAMICEVENT", Function(builder) New DYNAMICEVENTRow(builder), _
                New DataColumn("deviceid", GetType(Short)), New DataColumn("sourceid", GetType(Integer)), _
                New DataColumn("token", GetType(String)), New DataColumn("name", GetType(String)), _
                New DataColumn("include", GetType(Integer)), New DataColumn("startcondition", GetType(String)), _
                New DataColumn("stopcondition", GetType(String)))
        End Sub

        ''' <summary>
        ''' A detached DYNAMICEVENTRow with all columns at DBNull.
        ''' </summary>
        Public Function NewDYNAMICEVENTRow() As DYNAMICEVENTRow
            Return DirectCast(NewRow(), DYNAMICEVENTRow)
        End Function

        ''' <summary>
        ''' Adds the row. Nothing here checks that deviceid names an existing device.
        ''' </summary>
        Public Sub AddDYNAMICEVENTRow(ByVal row As DYNAMICEVENTRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes the row without a trace in change tracking.
        ''' </summary>
        Public Sub RemoveDYNAMICEVENTRow(ByVal row As DYNAMICEVENTRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one event source row.
    ''' </summary>
    Public Class DYNAMICEVENTRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        Public Property sourceid As Integer
            Get
                Return GetField(Of Integer)("sourceid")
            End Get
            Set(ByVal value As Integer)
                Me("sourceid") = value
            End Set
        End Property
        Public Property token As String
            Get
                Return GetField(Of String)("token")
            End Get
            Set(ByVal value As String)
                Me("token") = value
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
        ''' include is an Integer column that is read and written as it stands.
        ''' </summary>
        Public Property include As Integer
            Get
                Return GetField(Of Integer)("include")
            End Get
            Set(ByVal value As Integer)
                Me("include") = value
            End Set
        End Property
        Public Property startcondition As String
            Get
                Return GetField(Of String)("startcondition")
            End Get
            Set(ByVal value As String)
                Me("startcondition") = value
            End Set
        End Property
        Public Property stopcondition As String
            Get
                Return GetField(Of String)("stopcondition")
            End Get
            Set(ByVal value As String)
                Me("stopcondition") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Presets per device, keyed by a Short deviceid and a Short id.
    ''' </summary>
    Public Class PRESETSDataTable
        Inherits cTypedTable(Of PRESETSRow)

        Public Sub New()
            ' Four columns. Both ids are Short, while TOURACTIONS.presetid is Integer.
            MyBase.New("PRESETS", Function(builder) New PRESETSRow(builder), _
                New DataColumn("deviceid", GetType(Short)), New DataColumn("id", GetType(Short)), _
                New DataColumn("type", GetType(Short)), New DataColumn("name", GetType(String)))
        End Sub

        ''' <summary>
        ''' A detached PRESETSRow; every column stays DBNull until it is set.
        ''' </summary>
        Public Function NewPRESETSRow() As PRESETSRow
            Return DirectCast(NewRow(), PRESETSRow)
        End Function

        ''' <summary>
        ''' Adds a row made by NewPRESETSRow.
        ''' </summary>
        Public Sub AddPRESETSRow(ByVal row As PRESETSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removing a preset leaves any TOURACTIONS rows that name it untouched, because the set
        ''' defines no relation between the two tables.
        ''' </summary>
        Public Sub RemovePRESETSRow(ByVal row As PRESETSRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one preset row.
    ''' </summary>
    Public Class PRESETSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        Public Property id As Short
            Get
                Return GetField(Of Short)("id")
            End Get
            Set(ByVal value As Short)
                Me("id") = value
            End Set
        End Property
        ''' <summary>
        ''' type is a Short column; the typed setter accepts only Short values.
        ''' </summary>
        Public Property type As Short
            Get
                Return GetField(Of Short)("type")
            End Get
            Set(ByVal value As Short)
                Me("type") = value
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
    ''' Tours, one row each, tied to a device by a Short deviceid.
    ''' </summary>
    Public Class TOURSDataTable
        Inherits cTypedTable(Of TOURSRow)

        Public Sub New()
            ' Five columns. Unlike most tables here, this one has Add and Remove helpers but no
            ' typed New method.
            MyBase.New("TOURS", Function(builder) New TOURSRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("name", GetType(String)), New DataColumn("resumetime", GetType(Integer)), _
                New DataColumn("random", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' The row passed in must be a TOURSRow that is not yet in any table. The table offers no
        ''' typed way to create one.
        ''' </summary>
        Public Sub AddTOURSRow(ByVal row As TOURSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removing a tour leaves its TOURACTIONS rows in place.
        ''' </summary>
        Public Sub RemoveTOURSRow(ByVal row As TOURSRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one tour row.
    ''' </summary>
    Public Class TOURSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' id is Integer, the type of TOURACTIONS.tourid and DEVICES.tourid.
        ''' </summary>
        Public Property id As Integer
            Get
                Return GetField(Of Integer)("id")
            End Get
            Set(ByVal value As Integer)
                Me("id") = value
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
        Public Property name As String
            Get
                Return GetField(Of String)("name")
            End Get
            Set(ByVal value As String)
                Me("name") = value
            End Set
        End Property
        Public Property resumetime As Integer
            Get
                Return GetField(Of Integer)("resumetime")
            End Get
            Set(ByVal value As Integer)
                Me("resumetime") = value
            End Set
        End Property
        ''' <summary>
        ''' random is the tour column with a null test; a row loaded without it holds DBNull.
        ''' </summary>
        Public Property random As Integer
            Get
                Return GetField(Of Integer)("random")
            End Get
            Set(ByVal value As Integer)
                Me("random") = value
            End Set
        End Property
        ''' <summary>
        ''' True when random is DBNull, so callers can check before reading the Integer property.
        ''' </summary>
        Public Function IsrandomNull() As Boolean
            Return IsNull("random")
        End Function
    End Class

    ''' <summary>
    ''' The steps of each tour, one row per action.
    ''' </summary>
    Public Class TOURACTIONSDataTable
        Inherits cTypedTable(Of TOURACTIONSRow)

        Public Sub New()
            ' Seven columns. tourid is Integer like TOURS.id, and presetid is Integer although
            ' PRESETS.id is Short.
            MyBase.New("TOURACTIONS", Function(builder) New TOURACTIONSRow(builder), _
                New DataColumn("tourid", GetType(Integer)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("actionid", GetType(Integer)), New DataColumn("presetid", GetType(Integer)), _
                New DataColumn("presettype", GetType(Integer)), New DataColumn("speed", GetType(Integer)), _
                New DataColumn("delay", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached TOURACTIONSRow; all columns start at DBNull.
        ''' </summary>
        Public Function NewTOURACTIONSRow() As TOURACTIONSRow
            Return DirectCast(NewRow(), TOURACTIONSRow)
        End Function

        ''' <summary>
        ''' Adds the row. The table keeps rows in the order they were added, but nothing here sorts
        ''' them by actionid.
        ''' </summary>
        Public Sub AddTOURACTIONSRow(ByVal row As TOURACTIONSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Detaches the row; no deleted row stays behind for GetChanges.
        ''' </summary>
        Public Sub RemoveTOURACTIONSRow(ByVal row As TOURACTIONSRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one tour action row.
    ''' </summary>
    Public Class TOURACTIONSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property tourid As Integer
            Get
                Return GetField(Of Integer)("tourid")
            End Get
            Set(ByVal value As Integer)
                Me("tourid") = value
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
        Public Property actionid As Integer
            Get
                Return GetField(Of Integer)("actionid")
            End Get
            Set(ByVal value As Integer)
                Me("actionid") = value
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
        Public Property presettype As Integer
            Get
                Return GetField(Of Integer)("presettype")
            End Get
            Set(ByVal value As Integer)
                Me("presettype") = value
            End Set
        End Property
        Public Property speed As Integer
            Get
                Return GetField(Of Integer)("speed")
            End Get
            Set(ByVal value As Integer)
                Me("speed") = value
            End Set
        End Property
        ''' <summary>
        ''' delay is an Integer column, read and written unchanged.
        ''' </summary>
        Public Property delay As Integer
            Get
                Return GetField(Of Integer)("delay")
            End Get
            Set(ByVal value As Integer)
                Me("delay") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Rectangular motion windows per device, each with its own sensitivity, history and
    ''' objectsize.
    ''' </summary>
    Public Class MOTIONWINDOWSDataTable
        Inherits cTypedTable(Of MOTIONWINDOWSRow)

        Public Sub New()
            ' Nine columns, all Integer except deviceid. The table does not check that left is
            ' below right or that top is below bottom.
            MyBase.New("MOTIONWINDOWS", Function(builder) New MOTIONWINDOWSRow(builder), _
                New DataColumn("deviceid", GetType(Short)), New DataColumn("windowid", GetType(Integer)), _
                New DataColumn("left", GetType(Integer)), New DataColumn("top", GetType(Integer)), _
                New DataColumn("right", GetType(Integer)), New DataColumn("bottom", GetType(Integer)), _
                New DataColumn("sensitivity", GetType(Integer)), New DataColumn("history", GetType(Integer)), _
                New DataColumn("objectsize", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached MOTIONWINDOWSRow with all columns at DBNull.
        ''' </summary>
        Public Function NewMOTIONWINDOWSRow() As MOTIONWINDOWSRow
            Return DirectCast(NewRow(), MOTIONWINDOWSRow)
        End Function

        ''' <summary>
        ''' Adds a window row; a duplicate windowid for the same device is accepted.
        ''' </summary>
        Public Sub AddMOTIONWINDOWSRow(ByVal row As MOTIONWINDOWSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes and detaches the window row immediately.
        ''' </summary>
        Public Sub RemoveMOTIONWINDOWSRow(ByVal row As MOTIONWINDOWSRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one motion window row.
    ''' </summary>
    Public Class MOTIONWINDOWSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property deviceid As Short
            Get
                Return GetField(Of Short)("deviceid")
            End Get
            Set(ByVal value As Short)
                Me("deviceid") = value
            End Set
        End Property
        Public Property windowid As Integer
            Get
                Return GetField(Of Integer)("windowid")
            End Get
            Set(ByVal value As Integer)
                Me("windowid") = value
            End Set
        End Property
        ''' <summary>
        ''' left, top, right and bottom are independent Integer columns. The row computes no width
        ''' or height from them.
        ''' </summary>
        Public Property left As Integer
            Get
                Return GetField(Of Integer)("left")
            End Get
            Set(ByVal value As Integer)
                Me("left") = value
            End Set
        End Property
        Public Property top As Integer
            Get
                Return GetField(Of Integer)("top")
            End Get
            Set(ByVal value As Integer)
                Me("top") = value
            End Set
        End Property
        Public Property right As Integer
            Get
                Return GetField(Of Integer)("right")
            End Get
            Set(ByVal value As Integer)
                Me("right") = value
            End Set
        End Property
        Public Property bottom As Integer
            Get
                Return GetField(Of Integer)("bottom")
            End Get
            Set(ByVal value As Integer)
                Me("bottom") = value
            End Set
        End Property
        Public Property sensitivity As Integer
            Get
                Return GetField(Of Integer)("sensitivity")
            End Get
            Set(ByVal value As Integer)
                Me("sensitivity") = value
            End Set
        End Property
        Public Property history As Integer
            Get
                Return GetField(Of Integer)("history")
            End Get
            Set(ByVal value As Integer)
                Me("history") = value
            End Set
        End Property
        Public Property objectsize As Integer
            Get
                Return GetField(Of Integer)("objectsize")
            End Get
            Set(ByVal value As Integer)
                Me("objectsize") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Event sources, with four columns of which only extendedhandling has a typed accessor.
    ''' </summary>
    Public Class EVENTSOURCESDataTable
        Inherits cTypedTable(Of EVENTSOURCESRow)

        Public Sub New()
            ' The columns id, deviceid and devicesourceid exist for the data and the XML but have
            ' no properties in EVENTSOURCESRow.
            MyBase.New("EVENTSOURCES", Function(builder) New EVENTSOURCESRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("deviceid", GetType(Short)), _
                New DataColumn("devicesourceid", GetType(Integer)), New DataColumn("extendedhandling", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' This is the table's only helper. It removes a row and detaches it at once.
        ''' </summary>
        Public Sub RemoveEVENTSOURCESRow(ByVal row As EVENTSOURCESRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access exposes extendedhandling only; other columns go through the row indexer by
    ''' name.
    ''' </summary>
    Public Class EVENTSOURCESRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' extendedhandling is an Integer; reading it on a row without a value should be preceded
        ''' by IsextendedhandlingNull.
        ''' </summary>
        Public Property extendedhandling As Integer
            Get
                Return GetField(Of Integer)("extendedhandling")
            End Get
            Set(ByVal value As Integer)
                Me("extendedhandling") = value
            End Set
        End Property
        ''' <summary>
        ''' True when extendedhandling holds DBNull.
        ''' </summary>
        Public Function IsextendedhandlingNull() As Boolean
            Return IsNull("extendedhandling")
        End Function
    End Class

    ''' <summary>
    ''' Recording rules, one row each, keyed by an Integer id that the device tables refer to.
    ''' </summary>
    Public Class RECORDINGRULESDataTable
        Inherits cTypedTable(Of RECORDINGRULESRow)

        Public Sub New()
            ' Seventeen columns. They include seven schedule strings, schedule0 through schedule6,
            ' and several Short settings.
            MyBase.New("RECORDINGRULES", Function(builder) New RECORDINGRULESRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("name", GetType(String)), _
                New DataColumn("low", GetType(Short)), New DataColumn("average", GetType(Short)), _
                New DataColumn("high", GetType(Short)), New DataColumn("speedup", GetType(Short)), _
                New DataColumn("schedule0", GetType(String)), New DataColumn("schedule1", GetType(String)), _
                New DataColumn("schedule2", GetType(String)), New DataColumn("schedule3", GetType(String)), _
                New DataColumn("schedule4", GetType(String)), New DataColumn("schedule5", GetType(String)), _
                New DataColumn("schedule6", GetType(String)), New DataColumn("audio", GetType(Short)), _
                New DataColumn("prealarm", GetType(Short)), New DataColumn("prealarmduration", GetType(Short)), _
                New DataColumn("prealarmrate", GetType(Short)))
        End Sub

        ''' <summary>
        ''' A detached RECORDINGRULESRow; all seventeen columns start at DBNull.
        ''' </summary>
        Public Function NewRECORDINGRULESRow() As RECORDINGRULESRow
            Return DirectCast(NewRow(), RECORDINGRULESRow)
        End Function

        ''' <summary>
        ''' Adds the row. A second rule with the same id is not rejected.
        ''' </summary>
        Public Sub AddRECORDINGRULESRow(ByVal row As RECORDINGRULESRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removing a rule leaves DEVICES and DEVICERECORDINGRULE rows that refer to its id
        ''' unchanged.
        ''' </summary>
        Public Sub RemoveRECORDINGRULESRow(ByVal row As RECORDINGRULESRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one recording rule row.
    ''' </summary>
    Public Class RECORDINGRULESRow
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
        Public Property low As Short
            Get
                Return GetField(Of Short)("low")
            End Get
            Set(ByVal value As Short)
                Me("low") = value
            End Set
        End Property
        Public Property average As Short
            Get
                Return GetField(Of Short)("average")
            End Get
            Set(ByVal value As Short)
                Me("average") = value
            End Set
        End Property
        Public Property high As Short
            Get
                Return GetField(Of Short)("high")
            End Get
            Set(ByVal value As Short)
                Me("high") = value
            End Set
        End Property
        Public Property speedup As Short
            Get
                Return GetField(Of Short)("speedup")
            End Get
            Set(ByVal value As Short)
                Me("speedup") = value
            End Set
        End Property
        ''' <summary>
        ''' schedule0 through schedule6 are seven separate String columns, each read and written
        ''' under its own name. They are held as text, and this class does not parse them.
        ''' </summary>
        Public Property schedule0 As String
            Get
                Return GetField(Of String)("schedule0")
            End Get
            Set(ByVal value As String)
                Me("schedule0") = value
            End Set
        End Property
        Public Property schedule1 As String
            Get
                Return GetField(Of String)("schedule1")
            End Get
            Set(ByVal value As String)
                Me("schedule1") = value
            End Set
        End Property
        Public Property schedule2 As String
            Get
                Return GetField(Of String)("schedule2")
            End Get
            Set(ByVal value As String)
                Me("schedule2") = value
            End Set
        End Property
        Public Property schedule3 As String
            Get
                Return GetField(Of String)("schedule3")
            End Get
            Set(ByVal value As String)
                Me("schedule3") = value
            End Set
        End Property
        Public Property schedule4 As String
            Get
                Return GetField(Of String)("schedule4")
            End Get
            Set(ByVal value As String)
                Me("schedule4") = value
            End Set
        End Property
        Public Property schedule5 As String
            Get
                Return GetField(Of String)("schedule5")
            End Get
            Set(ByVal value As String)
                Me("schedule5") = value
            End Set
        End Property
        Public Property schedule6 As String
            Get
                Return GetField(Of String)("schedule6")
            End Get
            Set(ByVal value As String)
                Me("schedule6") = value
            End Set
        End Property
        Public Property audio As Short
            Get
                Return GetField(Of Short)("audio")
            End Get
            Set(ByVal value As Short)
                Me("audio") = value
            End Set
        End Property
        Public Property prealarm As Short
            Get
                Return GetField(Of Short)("prealarm")
            End Get
            Set(ByVal value As Short)
                Me("prealarm") = value
            End Set
        End Property
        Public Property prealarmduration As Short
            Get
                Return GetField(Of Short)("prealarmduration")
            End Get
            Set(ByVal value As Short)
                Me("prealarmduration") = value
            End Set
        End Property
        ''' <summary>
        ''' prealarmrate is the rule column with a null test, so rows may lack it.
        ''' </summary>
        Public Property prealarmrate As Short
            Get
                Return GetField(Of Short)("prealarmrate")
            End Get
            Set(ByVal value As Short)
                Me("prealarmrate") = value
            End Set
        End Property
        ''' <summary>
        ''' True when prealarmrate holds DBNull. Test this before reading the Short property on rows
        ''' that might not carry it.
        ''' </summary>
        Public Function IsprealarmrateNull() As Boolean
            Return IsNull("prealarmrate")
        End Function
    End Class

    ''' <summary>
    ''' Media stores, keyed by an Integer id that DEVICES.mediastoreid refers to.
    ''' </summary>
    Public Class MEDIASTORESDataTable
        Inherits cTypedTable(Of MEDIASTORESRow)

        Public Sub New()
            ' size is declared as a String column, not a number. Code that needs it as a number
            ' must parse it.
            MyBase.New("MEDIASTORES", Function(builder) New MEDIASTORESRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("path", GetType(String)), _
                New DataColumn("size", GetType(String)), New DataColumn("medialimit", GetType(Integer)), _
                New DataColumn("encrypt", GetType(Short)))
        End Sub

        ''' <summary>
        ''' A detached MEDIASTORESRow with every column at DBNull.
        ''' </summary>
        Public Function NewMEDIASTORESRow() As MEDIASTORESRow
            Return DirectCast(NewRow(), MEDIASTORESRow)
        End Function

        ''' <summary>
        ''' Adds the row to this table only.
        ''' </summary>
        Public Sub AddMEDIASTORESRow(ByVal row As MEDIASTORESRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes the store row; devices pointing at its id keep that value.
        ''' </summary>
        Public Sub RemoveMEDIASTORESRow(ByVal row As MEDIASTORESRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one media store row.
    ''' </summary>
    Public Class MEDIASTORESRow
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
        Public Property path As String
            Get
                Return GetField(Of String)("path")
            End Get
            Set(ByVal value As String)
                Me("path") = value
            End Set
        End Property
        Public Property size As String
            Get
                Return GetField(Of String)("size")
            End Get
            Set(ByVal value As String)
                Me("size") = value
            End Set
        End Property
        Public Property medialimit As Integer
            Get
                Return GetField(Of Integer)("medialimit")
            End Get
            Set(ByVal value As Integer)
                Me("medialimit") = value
            End Set
        End Property
        ''' <summary>
        ''' encrypt is a Short column here, as it is in DEVICES.
        ''' </summary>
        Public Property encrypt As Short
            Get
                Return GetField(Of Short)("encrypt")
            End Get
            Set(ByVal value As Short)
                Me("encrypt") = value
            End Set
        End Property
        ''' <summary>
        ''' True when encrypt holds DBNull for this store.
        ''' </summary>
        Public Function IsencryptNull() As Boolean
            Return IsNull("encrypt")
        End Function
    End Class

    ''' <summary>
    ''' Per-user restrictions on devices, one row per user and device pair.
    ''' </summary>
    Public Class RESTRICTIONSDataTable
        Inherits cTypedTable(Of RESTRICTIONSRow)

        Public Sub New()
            ' deviceid is declared Integer here but Short in DEVICES, so comparisons between the
            ' two widen the Short value.
            MyBase.New("RESTRICTIONS", Function(builder) New RESTRICTIONSRow(builder), _
                New DataColumn("userid", GetType(Integer)), New DataColumn("userinternalid", GetType(Integer)), _
                New DataColumn("deviceid", GetType(Integer)), New DataColumn("rights", GetType(String)), _
                New DataColumn("ptzpriority", GetType(Integer)), New DataColumn("recordlimit", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached RESTRICTIONSRow; every column is DBNull until set.
        ''' </summary>
        Public Function NewRESTRICTIONSRow() As RESTRICTIONSRow
            Return DirectCast(NewRow(), RESTRICTIONSRow)
        End Function

        ''' <summary>
        ''' Adds the row. Nothing prevents two rows for the same userid and deviceid.
        ''' </summary>
        Public Sub AddRESTRICTIONSRow(ByVal row As RESTRICTIONSRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes and detaches the restriction row.
        ''' </summary>
        Public Sub RemoveRESTRICTIONSRow(ByVal row As RESTRICTIONSRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one restriction row.
    ''' </summary>
    Public Class RESTRICTIONSRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property userid As Integer
            Get
                Return GetField(Of Integer)("userid")
            End Get
            Set(ByVal value As Integer)
                Me("userid") = value
            End Set
        End Property
        Public Property userinternalid As Integer
            Get
                Return GetField(Of Integer)("userinternalid")
            End Get
            Set(ByVal value As Integer)
                Me("userinternalid") = value
            End Set
        End Property
        Public Property deviceid As Integer
            Get
                Return GetField(Of Integer)("deviceid")
            End Get
            Set(ByVal value As Integer)
                Me("deviceid") = value
            End Set
        End Property
        ''' <summary>
        ''' rights is stored as a String; this class does not interpret its contents.
        ''' </summary>
        Public Property rights As String
            Get
                Return GetField(Of String)("rights")
            End Get
            Set(ByVal value As String)
                Me("rights") = value
            End Set
        End Property
        Public Property ptzpriority As Integer
            Get
                Return GetField(Of Integer)("ptzpriority")
            End Get
            Set(ByVal value As Integer)
                Me("ptzpriority") = value
            End Set
        End Property
        Public Property recordlimit As Integer
            Get
                Return GetField(Of Integer)("recordlimit")
            End Get
            Set(ByVal value As Integer)
                Me("recordlimit") = value
            End Set
        End Property
        ''' <summary>
        ''' True when recordlimit holds DBNull, the one nullable test in this row.
        ''' </summary>
        Public Function IsrecordlimitNull() As Boolean
            Return IsNull("recordlimit")
        End Function
    End Class

    ''' <summary>
    ''' Time sources, each with a base date, a period, a duration and a significancy.
    ''' </summary>
    Public Class TIMESOURCEDataTable
        Inherits cTypedTable(Of TIMESOURCERow)

        Public Sub New()
            ' basedate is a Date column. Its DateTimeMode stays at the default UnspecifiedLocal,
            ' so GetXml writes the local time-zone offset and ReadXml returns the value as local
            ' time.
            MyBase.New("TIMESOURCE", Function(builder) New TIMESOURCERow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("name", GetType(String)), _
                New DataColumn("basedate", GetType(Date)), New DataColumn("period", GetType(Integer)), _
                New DataColumn("significancy", GetType(Integer)), New DataColumn("duration", GetType(Integer)), _
                New DataColumn("extendedhandling", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached TIMESOURCERow; basedate and the rest start as DBNull.
        ''' </summary>
        Public Function NewTIMESOURCERow() As TIMESOURCERow
            Return DirectCast(NewRow(), TIMESOURCERow)
        End Function

        ''' <summary>
        ''' Adds the row to this table.
        ''' </summary>
        Public Sub AddTIMESOURCERow(ByVal row As TIMESOURCERow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes and detaches the row.
        ''' </summary>
        Public Sub RemoveTIMESOURCERow(ByVal row As TIMESOURCERow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one time source row.
    ''' </summary>
    Public Class TIMESOURCERow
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
        Public Property basedate As Date
            Get
                Return GetField(Of Date)("basedate")
            End Get
            Set(ByVal value As Date)
                Me("basedate") = value
            End Set
        End Property
        Public Property period As Integer
            Get
                Return GetField(Of Integer)("period")
            End Get
            Set(ByVal value As Integer)
                Me("period") = value
            End Set
        End Property
        Public Property significancy As Integer
            Get
                Return GetField(Of Integer)("significancy")
            End Get
            Set(ByVal value As Integer)
                Me("significancy") = value
            End Set
        End Property
        Public Property duration As Integer
            Get
                Return GetField(Of Integer)("duration")
            End Get
            Set(ByVal value As Integer)
                Me("duration") = value
            End Set
        End Property
        Public Property extendedhandling As Integer
            Get
                Return GetField(Of Integer)("extendedhandling")
            End Get
            Set(ByVal value As Integer)
                Me("extendedhandling") = value
            End Set
        End Property
        ''' <summary>
        ''' True when extendedhandling holds DBNull, as in EVENTSOURCESRow.
        ''' </summary>
        Public Function IsextendedhandlingNull() As Boolean
            Return IsNull("extendedhandling")
        End Function
    End Class

    ''' <summary>
    ''' Mail settings, with server, sender, recipient and login.
    ''' </summary>
    Public Class ADMINEMAILDataTable
        Inherits cTypedTable(Of ADMINEMAILRow)

        Public Sub New()
            ' Six columns, all String except id.
            MyBase.New("ADMINEMAIL", Function(builder) New ADMINEMAILRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("server", GetType(String)), _
                New DataColumn("addressfrom", GetType(String)), New DataColumn("addressto", GetType(String)), _
                New DataColumn("username", GetType(String)), New DataColumn("password", GetType(String)))
        End Sub

        ''' <summary>
        ''' A detached ADMINEMAILRow; every column is DBNull until set.
        ''' </summary>
        Public Function NewADMINEMAILRow() As ADMINEMAILRow
            Return DirectCast(NewRow(), ADMINEMAILRow)
        End Function

        ''' <summary>
        ''' Adds the row. The table does not limit itself to a single row.
        ''' </summary>
        Public Sub AddADMINEMAILRow(ByVal row As ADMINEMAILRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes and detaches the row.
        ''' </summary>
        Public Sub RemoveADMINEMAILRow(ByVal row As ADMINEMAILRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one mail settings row.
    ''' </summary>
    Public Class ADMINEMAILRow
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
        Public Property addressto As String
            Get
                Return GetField(Of String)("addressto")
            End Get
            Set(ByVal value As String)
                Me("addressto") = value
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
    ''' Notification settings, with only the columns id and email and no typed New, Add or Remove
    ''' helpers.
    ''' </summary>
    Public Class NOTIFICATIONDataTable
        Inherits cTypedTable(Of NOTIFICATIONRow)

        Public Sub New()
            ' Both columns are Integer. Rows must be created and added through the inherited table
            ' members, because no typed helper exists.
            MyBase.New("NOTIFICATION", Function(builder) New NOTIFICATIONRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("email", GetType(Integer)))
        End Sub
    End Class

    ''' <summary>
    ''' Only email has a property; id must be read through the indexer.
    ''' </summary>
    Public Class NOTIFICATIONRow
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property email As Integer
            Get
                Return GetField(Of Integer)("email")
            End Get
            Set(ByVal value As Integer)
                Me("email") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Name and value pairs. There are no helpers and no uniqueness on variable, so the same name
    ''' may appear in more than one row.
    ''' </summary>
    Public Class SYSTEM2DataTable
        Inherits cTypedTable(Of SYSTEM2Row)

        Public Sub New()
            ' Both columns are String, so any value kept here is text that callers convert
            ' themselves.
            MyBase.New("SYSTEM2", Function(builder) New SYSTEM2Row(builder), _
                New DataColumn("variable", GetType(String)), New DataColumn("value", GetType(String)))
        End Sub
    End Class

    ''' <summary>
    ''' Exposes value only; the name of the entry lives in the variable column, reached by the
    ''' indexer.
    ''' </summary>
    Public Class SYSTEM2Row
        Inherits cTypedRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        ''' <summary>
        ''' The Set parameter is also named value. Inside the setter, Me("value") names the column
        ''' while value is the parameter.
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
    ''' Special dates, one row each, with Add and New helpers but no typed Remove.
    ''' </summary>
    Public Class SPECIALDATESDataTable
        Inherits cTypedTable(Of SPECIALDATESRow)

        Public Sub New()
            ' specialdate is a Date column with the default DateTimeMode, so it is written and
            ' read back in local time.
            MyBase.New("SPECIALDATES", Function(builder) New SPECIALDATESRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("specialdate", GetType(Date)), _
                New DataColumn("treatasday", GetType(Integer)), New DataColumn("periodic", GetType(Integer)), _
                New DataColumn("removed", GetType(Integer)))
        End Sub

        ''' <summary>
        ''' A detached SPECIALDATESRow; every column starts at DBNull.
        ''' </summary>
        Public Function NewSPECIALDATESRow() As SPECIALDATESRow
            Return DirectCast(NewRow(), SPECIALDATESRow)
        End Function

        ''' <summary>
        ''' Adds the row. A second row with the same specialdate is accepted.
        ''' </summary>
        Public Sub AddSPECIALDATESRow(ByVal row As SPECIALDATESRow)
            Rows.Add(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one special date row.
    ''' </summary>
    Public Class SPECIALDATESRow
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
        Public Property specialdate As Date
            Get
                Return GetField(Of Date)("specialdate")
            End Get
            Set(ByVal value As Date)
                Me("specialdate") = value
            End Set
        End Property
        Public Property treatasday As Integer
            Get
                Return GetField(Of Integer)("treatasday")
            End Get
            Set(ByVal value As Integer)
                Me("treatasday") = value
            End Set
        End Property
        Public Property periodic As Integer
            Get
                Return GetField(Of Integer)("periodic")
            End Get
            Set(ByVal value As Integer)
                Me("periodic") = value
            End Set
        End Property
        ''' <summary>
        ''' removed is an Integer inside the row; setting it does not take the row out of the table.
        ''' </summary>
        Public Property removed As Integer
            Get
                Return GetField(Of Integer)("removed")
            End Get
            Set(ByVal value As Integer)
                Me("removed") = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Backup tasks, with start dates, periods, limits and a target path.
    ''' </summary>
    Public Class BACKUPTASKDataTable
        Inherits cTypedTable(Of BACKUPTASKRow)

        Public Sub New()
            ' Twelve columns. deviceids is a single String, not a link to DEVICES rows. taskstart
            ' and downloadstart are Date columns with the default DateTimeMode.
            MyBase.New("BACKUPTASK", Function(builder) New BACKUPTASKRow(builder), _
                New DataColumn("id", GetType(Integer)), New DataColumn("taskname", GetType(String)), _
                New DataColumn("taskpassword", GetType(String)), New DataColumn("deviceids", GetType(String)), _
                New DataColumn("taskstart", GetType(Date)), New DataColumn("taskperiod", GetType(Integer)), _
                New DataColumn("downloadstart", GetType(Date)), New DataColumn("downloadduration", GetType(Integer)), _
                New DataColumn("framerate", GetType(Integer)), New DataColumn("daylimit", GetType(Integer)), _
                New DataColumn("storage", GetType(Integer)), New DataColumn("targetpath", GetType(String)))
        End Sub

        ''' <summary>
        ''' A detached BACKUPTASKRow; all twelve columns are DBNull until set.
        ''' </summary>
        Public Function NewBACKUPTASKRow() As BACKUPTASKRow
            Return DirectCast(NewRow(), BACKUPTASKRow)
        End Function

        ''' <summary>
        ''' Adds the task row; its id is not checked for uniqueness.
        ''' </summary>
        Public Sub AddBACKUPTASKRow(ByVal row As BACKUPTASKRow)
            Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Removes and detaches the task row at once.
        ''' </summary>
        Public Sub RemoveBACKUPTASKRow(ByVal row As BACKUPTASKRow)
            Rows.Remove(row)
        End Sub
    End Class

    ''' <summary>
    ''' Typed access to one backup task row.
    ''' </summary>
    Public Class BACKUPTASKRow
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
        Public Property taskname As String
            Get
                Return GetField(Of String)("taskname")
            End Get
            Set(ByVal value As String)
                Me("taskname") = value
            End Set
        End Property
        Public Property taskpassword As String
            Get
                Return GetField(Of String)("taskpassword")
            End Get
            Set(ByVal value As String)
                Me("taskpassword") = value
            End Set
        End Property
        ''' <summary>
        ''' deviceids holds all device ids of the task as one String. This row does not split it or
        ''' check it against DEVICES.
        ''' </summary>
        Public Property deviceids As String
            Get
                Return GetField(Of String)("deviceids")
            End Get
            Set(ByVal value As String)
                Me("deviceids") = value
            End Set
        End Property
        ''' <summary>
        ''' taskstart is a Date, read and written as the column's DateTime value.
        ''' </summary>
        Public Property taskstart As Date
            Get
                Return GetField(Of Date)("taskstart")
            End Get
            Set(ByVal value As Date)
                Me("taskstart") = value
            End Set
        End Property
        Public Property taskperiod As Integer
            Get
                Return GetField(Of Integer)("taskperiod")
            End Get
            Set(ByVal value As Integer)
                Me("taskperiod") = value
            End Set
        End Property
        Public Property downloadstart As Date
            Get
                Return GetField(Of Date)("downloadstart")
            End Get
            Set(ByVal value As Date)
                Me("downloadstart") = value
            End Set
        End Property
        Public Property downloadduration As Integer
            Get
                Return GetField(Of Integer)("downloadduration")
            End Get
            Set(ByVal value As Integer)
                Me("downloadduration") = value
            End Set
        End Property
        Public Property framerate As Integer
            Get
                Return GetField(Of Integer)("framerate")
            End Get
            Set(ByVal value As Integer)
                Me("framerate") = value
            End Set
        End Property
        Public Property daylimit As Integer
            Get
                Return GetField(Of Integer)("daylimit")
            End Get
            Set(ByVal value As Integer)
                Me("daylimit") = value
            End Set
        End Property
        Public Property storage As Integer
            Get
                Return GetField(Of Integer)("storage")
            End Get
            Set(ByVal value As Integer)
                Me("storage") = value
            End Set
        End Property
        ''' <summary>
        ''' targetpath is a String column that is stored as given.
        ''' </summary>
        Public Property targetpath As String
            Get
                Return GetField(Of String)("targetpath")
            End Get
            Set(ByVal value As String)
                Me("targetpath") = value
            End Set
        End Property
    End Class

End Class
