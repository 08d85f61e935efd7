Partial Public Class fObserver
    Inherits telmevia.fSkin

    ''' <summary>
    ''' Routes one parsed server message to its handler. values(2) is the topic and values(3) is
    ''' usually the action. Each nested Select reads one index deeper, and the payload starts
    ''' right after the last selector. A topic or action that matches no Case falls through and
    ''' is ignored without any reply. A read without a UBound test needs that index to exist; a
    ''' shorter array raises IndexOutOfRangeException out of this method.
    ''' </summary>
    Private Sub servercommandhandler2(ByVal sender As solrenor.cCommander, ByVal values() As String, ByVal clientcontext As Short, ByVal servercontext As Short)

        ' Both names are filled only in the dataset get server branch: control from the optional
        ' index 6 and b from the optional index 7, each starting as an empty string there.
        Dim control, b As String
        ' Only one Case branch runs per call, and each of these two is assigned in a single branch
        ' right before being passed on. serverxml is set under dataset get server and streamtoken
        ' under device update videostream, so no branch can see a value left by another in the
        ' same call.
        Dim streamtoken, serverxml As String
        ' virtualstream is Integer, so the videostream field at index 19 goes through
        ' cConvert.ToInteger before it reaches the handler, while its neighbour streamtoken at
        ' index 20 stays a raw string.
        Dim virtualstream As Integer

        ' Messages from a commander that is no longer connected are discarded before any field
        ' is read.
        If sender.ServerConnected = False Then Exit Sub
        ' A message for a servercontext with no server entry is ignored, so every handler
        ' below is called only when servers(servercontext) exists.
        If ixleza.ats.servers(servercontext) Is Nothing Then Exit Sub
        ' Until the server's data set has arrived, every topic except "dataset" is dropped
        ' here, so commands that come in early are lost rather than queued. And evaluates both
        ' sides, which means hasdataactual is read even for "dataset" messages. The Nothing
        ' check above must stay ahead of this line.
        If values(2) <> "dataset" And ixleza.ats.servers(servercontext).hasdataactual = False Then Exit Sub

        ' check the current command on a higher level
        Select Case values(2)

            ' "dataset" is the only topic that passes the hasdataactual test above.
            Case "dataset"

                ' A dataset message needs index 3 for this selector, but index 4 is read only when
                ' the action is get. So a four-element dataset message with another action ends
                ' here without touching any further index.
                Select Case values(3)
                    ' get selects once more on values(4), which puts the server payload at index
                    ' 5, one step later than the simple device actions.
                    Case "get"
                        Select Case values(4)

                            ' Indexes 0 through 5 must exist, and 6 and 7 are optional. Example: a
                            ' six-element message (UBound 5) reaches the handler with control set
                            ' to an empty string, while a seven-element message passes values(6)
                            ' as control.
                            Case "server"
                                ' get the name and version of the current server api
                                serverxml = values(5)
                                ' control stays an empty string when the message has no index 6.
                                control = ""
                                b = ""
                                ' UBound returns the highest index, not the element count. The
                                ' test ">= 6" therefore means at least seven elements, so
                                ' values(6) exists when it is read.
                                If UBound(values) >= 6 Then control = values(6)
                                If UBound(values) >= 7 Then b = values(7)
                                ' This is the only handler reachable while hasdataactual is still
                                ' False, because the gate at the top lets just the dataset topic
                                ' through and this branch calls nothing else. It receives the
                                ' context, serverxml and control.
                                handledatasetgetserver(servercontext, serverxml, control)

                        End Select

                End Select

            ' Every device message is selected on values(3), so it needs at least four elements.
            ' Actions with a direct payload read it from index 4 onward, and the nested selectors
            ' for update, motionconfiguration and dynamicevent shift it to index 5.
            Case "device"

                Select Case values(3)

                    ' detect requires indexes 4 through 7. typeid is converted with ToInteger and
                    ' dynamicid with ToLong, so dynamicid may hold values past the Integer range
                    ' that typeid cannot.
                    Case "detect"

                        Dim result As String
                        Dim typeid As Integer
                        Dim dynamicid As Long
                        Dim dynamictypename As String
                        ' The detect result is passed on as the raw string from the message, with
                        ' no conversion.
                        result = values(4)
                        typeid = solrenor.cConvert.ToInteger(values(5))
                        dynamicid = solrenor.cConvert.ToLong(values(6))
                        dynamictypename = values(7)

                        handledevicedetect(servercontext, result, typeid, dynamicid, dynamictypename)

                    ' The smallest valid add message has 16 elements (UBound 15). Any missing
                    ' index raises before handledeviceadd runs, so a short message never produces
                    ' a partly added device here.
                    Case "add"

                        ' add a device with its device id
                        Dim deviceid As Short
                        Dim devicename As String
                        Dim intDeviceTypeID As Integer
                        Dim address As String
                        Dim port As Integer
                        Dim username As String
                        Dim password As String
                        ' In a Visual Basic .NET Dim list, the trailing As Integer applies to
                        ' every name before it, so ptz, mediatypeid, primaryframerate and
                        ' secondaryframerate are all Integer. The same rule makes control and b
                        ' Strings in the method-level Dim.
                        Dim ptz, mediatypeid, primaryframerate, secondaryframerate As Integer
                        Dim token As String
                        ' Every index from 4 through 15 is required, and none has a default.
                        deviceid = solrenor.cConvert.ToShort(values(4))
                        devicename = values(5)
                        intDeviceTypeID = solrenor.cConvert.ToInteger(values(6))
                        address = values(7)
                        ' port is converted to Integer here. The event source fields under device
                        ' update keep their port values as strings.
                        port = solrenor.cConvert.ToInteger(values(8))
                        username = values(9)
                        password = values(10)
                        ptz = solrenor.cConvert.ToInteger(values(11))
                        mediatypeid = solrenor.cConvert.ToInteger(values(12))
                        primaryframerate = solrenor.cConvert.ToInteger(values(13))
                        secondaryframerate = solrenor.cConvert.ToInteger(values(14))
                        token = values(15)
                        ' The arguments follow the wire order of indexes 4 through 15, with
                        ' servercontext added first.
                        handledeviceadd(servercontext, deviceid, devicename, intDeviceTypeID, address, port, username, password, ptz, mediatypeid, primaryframerate, secondaryframerate, token)

                    ' addresult has a fixed layout: a Short deviceid at index 4 and the result
                    ' string at index 5. Both must be present.
                    Case "addresult"

                        ' deviceid was also declared in the add branch. Each Case is its own
                        ' block scope, so the same name can be redeclared, even with another
                        ' type.
                        Dim deviceid As Short
                        Dim result As String
                        deviceid = solrenor.cConvert.ToShort(values(4))
                        result = values(5)
                        handledeviceaddresult(servercontext, deviceid, result)

                    ' removebatch reads only index 4, so a five-element message is enough.
                    Case "removebatch"
                        Dim deviceids As String
                        ' The batch list is passed on as one undivided string.
                        deviceids = values(4)
                        handleserverdeviceremovebatch(servercontext, deviceids)

                    ' This result uses the same two-field layout as updateresult further down: a
                    ' deviceids string at index 4 and a result string at index 5. Only the handler
                    ' differs.
                    Case "removebatchresult"

                        Dim deviceids As String
                        Dim result As String
                        deviceids = values(4)
                        result = values(5)

                        handleserverdeviceremovebatchresult(servercontext, deviceids, result)

                    ' Any values(4) that is not listed below ends the call here. A device update
                    ' message needs at least five elements before any of its branches is chosen.
                    Case "update"

                        ' update adds a third selector at values(4), so its payload starts at
                        ' index 5.
                        Select Case values(4)
                            ' videostream needs at least 21 elements (UBound 20). With 22
                            ' elements, index 21 supplies buffer.
                            Case "videostream"

                                Dim mode As Integer
                                Dim deviceids As String
                                Dim framerate, mediatypeid, rotation, resolutionid, primaryframerate As Integer
                                Dim bitratepriority, secondaryframerate, maxbitrate, bitrate, compression As Integer
                                Dim profile As String
                                Dim customstream As Integer
                                Dim buffer As Integer

                                ' mode comes from index 5, the first payload field after the two
                                ' selectors. configuration below uses the same position for its
                                ' own mode.
                                mode = solrenor.cConvert.ToInteger(values(5))
                                ' deviceids is kept as a raw string here, as in removebatch, and
                                ' is not split or converted.
                                deviceids = values(6)
                                ' The wire order is mediatypeid, resolutionid, framerate, then
                                ' primaryframerate, which is not the Dim order above. The
                                ' handler's parameters follow the wire order. All of these are
                                ' Integer, so reordering only one side would still compile and
                                ' silently swap the values.
                                mediatypeid = solrenor.cConvert.ToInteger(values(7))
                                resolutionid = solrenor.cConvert.ToInteger(values(8))
                                framerate = solrenor.cConvert.ToInteger(values(9))
                                primaryframerate = solrenor.cConvert.ToInteger(values(10))
                                secondaryframerate = solrenor.cConvert.ToInteger(values(11))
                                ' compression, bitrate, maxbitrate, bitratepriority, rotation and
                                ' customstream follow at indexes 12 and 14 through 18, with
                                ' profile as a raw string at 13 between them.
                                compression = solrenor.cConvert.ToInteger(values(12))
                                profile = values(13)
                                bitrate = solrenor.cConvert.ToInteger(values(14))
                                maxbitrate = solrenor.cConvert.ToInteger(values(15))
                                bitratepriority = solrenor.cConvert.ToInteger(values(16))
                                rotation = solrenor.cConvert.ToInteger(values(17))
                                customstream = solrenor.cConvert.ToInteger(values(18))
                                ' virtualstream and streamtoken are declared at method level. Here
                                ' they carry fields 19 and 20 unconverted by name straight to
                                ' the handler.
                                virtualstream = solrenor.cConvert.ToInteger(values(19))
                                streamtoken = values(20)
                                buffer = 0
                                ' buffer is optional, and a message ending at index 20
                                ' yields 0.
                                If UBound(values) >= 21 Then buffer = solrenor.cConvert.ToInteger(values(21))
                                ' The handler receives the stream fields in wire order, starting
                                ' with mode and deviceids and ending with virtualstream,
                                ' streamtoken and buffer.
                                handledeviceupdatevideostream(servercontext, mode, deviceids, mediatypeid, resolutionid, framerate, primaryframerate, secondaryframerate, compression, profile, bitrate, maxbitrate, bitratepriority, rotation, customstream, virtualstream, streamtoken, buffer)

                            ' configuration needs at least 19 elements (UBound 18). Example: with
                            ' UBound 19, encrypt is read from index 19 and timesync stays 0; with
                            ' UBound 20, both are read. Because the fields are positional, a
                            ' message cannot carry timesync without also carrying encrypt.
                            Case "configuration"

                                Dim mode As Integer
                                Dim devicename As String
                                Dim ptz As Integer
                                Dim deviceids As String
                                Dim audiomode As Integer
                                Dim geofontset As String
                                Dim geosymbol As Integer
                                Dim audiodeviceid As Integer
                                Dim detailoffset As Integer
                                Dim recordoffset As Integer
                                Dim recordingruleid As Integer
                                ' geocolor and usessl share one Dim line but sit at indexes 14 and
                                ' 15 of the message.
                                Dim geocolor As Integer, usessl As Integer
                                Dim persistent As Integer
                                Dim encrypt, timesync As Integer

                                mode = solrenor.cConvert.ToInteger(values(5))
                                deviceids = values(6)
                                devicename = values(7)
                                ptz = solrenor.cConvert.ToInteger(values(8))
                                ' recordingruleid is read from index 9, between ptz and audiomode,
                                ' and the handler takes it in that same slot even though the Dim
                                ' block lists it further down. All of these are Integer, so a slip
                                ' in order would compile.
                                recordingruleid = solrenor.cConvert.ToInteger(values(9))
                                audiomode = solrenor.cConvert.ToInteger(values(10))
                                persistent = solrenor.cConvert.ToInteger(values(11))
                                ' geofontset stays a string, while geosymbol and geocolor around
                                ' it are converted to Integer.
                                geofontset = values(12)
                                geosymbol = solrenor.cConvert.ToInteger(values(13))
                                geocolor = solrenor.cConvert.ToInteger(values(14))
                                usessl = solrenor.cConvert.ToInteger(values(15))
                                audiodeviceid = solrenor.cConvert.ToInteger(values(16))
                                detailoffset = solrenor.cConvert.ToInteger(values(17))
                                recordoffset = solrenor.cConvert.ToInteger(values(18))
                                encrypt = 0
                                timesync = 0
                                ' encrypt and timesync are optional and default to 0 when the
                                ' message ends at index 18.
                                If UBound(values) >= 19 Then encrypt = solrenor.cConvert.ToInteger(values(19))
                                If UBound(values) >= 20 Then timesync = solrenor.cConvert.ToInteger(values(20))
                                ' The handler arguments follow the wire order from mode at index 5
                                ' through recordoffset at 18, then encrypt and timesync.
                                handledeviceupdateconfiguration(servercontext, mode, deviceids, devicename, ptz, recordingruleid, audiomode, persistent, geofontset, geosymbol, geocolor, usessl, audiodeviceid, detailoffset, recordoffset, encrypt, timesync)

                            ' eventsource reads its deviceid from index 5, after the update
                            ' selector, and needs at least 21 elements (UBound 20). With 22
                            ' elements, index 21 supplies the base flag.
                            Case "eventsource"

                                Dim deviceid As Short, eventsourceid As Integer
                                Dim intEventSourceBaseFlag As Integer
                                Dim source As solrenoron.DeviceSource

                                ' Both port fields of an event source, strEventSourcePort at index
                                ' 8 and strEventSourceOurPort at index 15, are kept as strings.
                                ' The device add branch converts its port to Integer.
                                Dim strEventSourcePort As String
                                Dim strEventSourceConfig As String

                                Dim strEventSourceUsername As String
                                Dim strEventSourcePassword As String
                                Dim strEventSourceSourceID As String
                                Dim strEventSourceTripwireID As String
                                Dim strCommandscript As String
                                Dim strEventSourceOurPort As String
                                Dim intwaitTime As Integer
                                Dim intSavelatency As Integer
                                Dim intseverityid As Integer
                                Dim intEventcategoryid As Integer
                                Dim intEventitemgroup1id As Integer

                                deviceid = solrenor.cConvert.ToShort(values(5))
                                ' CType to an enum does not check that the integer is a
                                ' defined DeviceSource member, so an unknown code reaches the
                                ' handler as an undefined enum value.
                                source = CType(solrenor.cConvert.ToInteger(values(6)), solrenoron.DeviceSource)
                                ' eventsourceid is read directly after the source code at index 6,
                                ' and the handler takes them in that same order.
                                eventsourceid = solrenor.cConvert.ToInteger(values(7))
                                strEventSourcePort = values(8)
                                strEventSourceConfig = values(9)
                                strEventSourceUsername = values(10)
                                strEventSourcePassword = values(11)
                                strEventSourceSourceID = values(12)
                                strEventSourceTripwireID = values(13)
                                strCommandscript = values(14)
                                strEventSourceOurPort = values(15)
                                ' The five numeric fields from index 16 to 20 are each converted
                                ' with ToInteger and passed in index order.
                                intwaitTime = solrenor.cConvert.ToInteger(values(16))
                                intSavelatency = solrenor.cConvert.ToInteger(values(17))
                                intseverityid = solrenor.cConvert.ToInteger(values(18))
                                intEventcategoryid = solrenor.cConvert.ToInteger(values(19))
                                intEventitemgroup1id = solrenor.cConvert.ToInteger(values(20))
                                intEventSourceBaseFlag = 0
                                ' The base flag is optional and defaults to 0 for messages
                                ' ending at index 20.
                                If UBound(values) >= 21 Then intEventSourceBaseFlag = solrenor.cConvert.ToInteger(values(21))
                                ' The handler receives the 17 fields in wire order after
                                ' servercontext, with the optional base flag last.
                                handledeviceupdateeventsource(servercontext, deviceid, source, eventsourceid, strEventSourcePort, strEventSourceConfig, strEventSourceUsername, strEventSourcePassword, strEventSourceSourceID, strEventSourceTripwireID, strCommandscript, strEventSourceOurPort, intwaitTime, intSavelatency, intseverityid, intEventcategoryid, intEventitemgroup1id, intEventSourceBaseFlag)

                            ' symbolicnames needs indexes 5 through 7. The input and output names
                            ' each arrive as one string and are passed through unsplit.
                            Case "symbolicnames"

                                Dim deviceid As Short

                                Dim inputnames As String
                                Dim outputnames As String

                                deviceid = solrenor.cConvert.ToShort(values(5))
                                inputnames = values(6)
                                outputnames = values(7)
                                handledeviceupdatesymbolicnames(servercontext, deviceid, inputnames, outputnames)

                            Case "geolocation"

                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim levelid As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim mapcoorx As Double = solrenor.cConvert.ToDouble(values(7))
                                Dim mapcoory As Double = solrenor.cConvert.ToDouble(values(8))
                                handledeviceupdategeolocation(servercontext, deviceid, levelid, mapcoorx, mapcoory)

                            ' geolocationresult uses the same layout as addressresult: a Short
                            ' deviceid at index 5 and the result string at index 6.
                            Case "geolocationresult"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim result As String = values(6)
                                handledeviceupdategeolocationresult(servercontext, deviceid, result)

                            ' address needs indexes 5 and 6. The credentials are optional as a
                            ' pair.
                            Case "address"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim address As String = values(6)
                                ' username and password are passed as Nothing, not as empty
                                ' strings, when the message ends at index 6.
                                Dim username As String = Nothing
                                Dim password As String = Nothing
                                ' Once index 7 is present, index 8 is required too, because both
                                ' are read under this one test. A username therefore always
                                ' travels with a password field.
                                If UBound(values) >= 7 Then
                                    username = values(7)
                                    password = values(8)
                                End If
                                handledeviceupdateaddress(servercontext, deviceid, address, username, password)

                            ' addressresult is the reply shape for address: deviceid at index 5
                            ' and the result text at index 6.
                            Case "addressresult"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim result As String = values(6)
                                handledeviceupdateaddressresult(servercontext, deviceid, result)

                            ' recordingrules needs indexes 5 through 9. The four rule ids at
                            ' indexes 6 to 9 are converted to Integer and passed in index order
                            ' after the deviceids string.
                            Case "recordingrules"
                                Dim deviceids As String = values(5)
                                Dim recordingruleid2 As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim recordingruleid3 As Integer = solrenor.cConvert.ToInteger(values(7))
                                Dim recordingruleid4 As Integer = solrenor.cConvert.ToInteger(values(8))
                                Dim recordingruleid5 As Integer = solrenor.cConvert.ToInteger(values(9))
                                handledeviceupdaterecordingrules(servercontext, deviceids, recordingruleid2, recordingruleid3, recordingruleid4, recordingruleid5)

                        End Select

                    ' This updateresult is the action at values(3). The updateresult under
                    ' motionconfiguration and dynamicevent is instead selected at values(4) and
                    ' carries its payload one index later.
                    Case "updateresult"

                        Dim deviceids As String
                        Dim result As String
                        deviceids = values(4)
                        result = values(5)
                        handledeviceupdateresult(servercontext, deviceids, result)
                    ' updatesourceresult names a single device with a Short id at index 4, while
                    ' updateresult above passes a deviceids string from the same position.
                    Case "updatesourceresult"

                        Dim deviceid As Short
                        Dim result As String
                        deviceid = solrenor.cConvert.ToShort(values(4))
                        result = values(5)
                        handledeviceupdatesourceresult(servercontext, deviceid, result)
                    ' reattach reads only index 4 and passes the device list as one string.
                    Case "reattach"

                        Dim deviceids As String
                        deviceids = values(4)
                        handledevicereattach(servercontext, deviceids)

                    ' manualrecordingstart and manualrecordingstop share one layout: deviceid at
                    ' index 4, livecontext at 5 and result at 6. Only the handler that is called
                    ' differs.
                    Case "manualrecordingstart"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim livecontext As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)
                        handledevicemanualrecordingstart(servercontext, deviceid, livecontext, result)

                    Case "manualrecordingstop"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim livecontext As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)
                        handledevicemanualrecordingstop(servercontext, deviceid, livecontext, result)
                    Case "motionconfiguration"
                        ' motionconfiguration and dynamicevent select again on values(4), so
                        ' their payload starts at index 5.
                        Select Case values(4)
                            ' The motion configuration update needs indexes 5 through 10.
                            ' sensitivity, history, objectsize and fpm are Integers, and mask
                            ' stays a raw string.
                            Case "update"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim sensitivity As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim history As Integer = solrenor.cConvert.ToInteger(values(7))
                                Dim objectsize As Integer = solrenor.cConvert.ToInteger(values(8))
                                Dim fpm As Integer = solrenor.cConvert.ToInteger(values(9))
                                Dim mask As String = values(10)
                                handledevicemotionconfigurationupdate(servercontext, deviceid, sensitivity, history, objectsize, fpm, mask)
                            ' This reply carries only a Short deviceid at index 5 and a result at
                            ' index 6.
                            Case "updateresult"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim result As String = values(6)
                                handledevicemotionconfigurationupdateresult(servercontext, deviceid, result)
                        End Select

                    ' Like update, dynamicevent selects on values(4), so a dynamicevent message
                    ' needs five elements before any branch runs.
                    Case "dynamicevent"
                        Select Case values(4)
                            ' load needs indexes 5 through 7. sessionid is converted with ToLong,
                            ' and the event data at index 7 is passed through as a string.
                            Case "load"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim sessionid As Long = solrenor.cConvert.ToLong(values(6))
                                Dim dynamiceventdata As String = values(7)
                                handledevicedynamiceventload(servercontext, deviceid, sessionid, dynamiceventdata)
                            ' add needs at least 12 elements (UBound 11). include is the last
                            ' field and is converted to Integer.
                            Case "add"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim sourceid As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim name As String = values(7)
                                Dim token As String = values(8)
                                Dim sourcestartdata As String = values(9)
                                Dim sourcestopdata As String = values(10)
                                Dim include As Integer = solrenor.cConvert.ToInteger(values(11))
                                handledevicedynamiceventadd(servercontext, deviceid, sourceid, name, token, sourcestartdata, sourcestopdata, include)
                            ' The add, update and remove replies here carry only a result at index
                            ' 5, with no deviceid.
                            Case "addresult"
                                Dim result As String = values(5)
                                handledevicedynamiceventaddresult(servercontext, result)
                            ' update uses the add layout with name and token left out. So
                            ' sourcestartdata moves from index 9 to 7, sourcestopdata from 10 to
                            ' 8, and include from 11 to 9.
                            Case "update"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim sourceid As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim sourcestartdata As String = values(7)
                                Dim sourcestopdata As String = values(8)
                                Dim include As Integer = solrenor.cConvert.ToInteger(values(9))
                                handledevicedynamiceventupdate(servercontext, deviceid, sourceid, sourcestartdata, sourcestopdata, include)

                            Case "updateresult"
                                Dim result As String = values(5)
                                handledevicedynamiceventupdateresult(servercontext, result)
                            ' remove needs three ids at indexes 5 to 7: a Short deviceid, then
                            ' sourceid and eventsourceid as Integers.
                            Case "remove"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim sourceid As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(7))
                                handledevicedynamiceventremove(servercontext, deviceid, sourceid, eventsourceid)
                            Case "removeresult"
                                Dim result As String = values(5)
                                handledevicedynamiceventremoveresult(servercontext, result)
                        End Select
                End Select

            ' Only the add action is handled for dynamictype.
            Case "dynamictype"

                Select Case values(3)
                    Case "add"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        ' A dynamictype add requires every index from 4 through 22, and none
                        ' has a default.
                        Dim typename As String = values(5)
                        ' autptz, ports, brandid and the following capability fields are converted
                        ' with ToInteger one index at a time. typename at 5 and friendname at 13
                        ' stay strings.
                        Dim autptz As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim ports As Integer = solrenor.cConvert.ToInteger(values(7))

                        Dim brandid As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim motiondetection As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim inputs As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim outputs As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim audiomode As Integer = solrenor.cConvert.ToInteger(values(12))
                        Dim friendname As String = values(13)
                        Dim customstreams As Integer = solrenor.cConvert.ToInteger(values(14))
                        Dim autotracking As Integer = solrenor.cConvert.ToInteger(values(15))
                        Dim patrolling As Integer = solrenor.cConvert.ToInteger(values(16))
                        Dim relativezoom As Integer = solrenor.cConvert.ToInteger(values(17))
                        Dim fakevideo As Integer = solrenor.cConvert.ToInteger(values(18))
                        Dim virtualports As Integer = solrenor.cConvert.ToInteger(values(19))
                        Dim sharedtypeid As Integer = solrenor.cConvert.ToInteger(values(20))
                        Dim analytics As Integer = solrenor.cConvert.ToInteger(values(21))
                        Dim authtype As Integer = solrenor.cConvert.ToInteger(values(22))
                        ' The handler arguments follow the wire order from deviceid at index 4 to
                        ' authtype at 22.
                        handledynamictypeadd(servercontext, deviceid, typename, autptz, ports, brandid, motiondetection, inputs, outputs, audiomode, friendname, customstreams, autotracking, patrolling, relativezoom, fakevideo, virtualports, sharedtypeid, analytics, authtype)
                End Select

            ' Every action under dynamicprofile reads a Short deviceid from index 4 first, so a
            ' dynamicprofile message needs at least five elements once its action matches.
            Case "dynamicprofile"

                Select Case values(3)

                    ' add needs indexes 4 through 7: deviceid, an Integer profileid, then token
                    ' and name as strings.
                    Case "add"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim profileid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim token As String = values(6)
                        Dim name As String = values(7)
                        handledynamicprofileadd(servercontext, deviceid, profileid, token, name)

                    ' refresh passes the token list and the name list as two undivided strings.
                    Case "refresh"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim tokens As String = values(5)
                        Dim names As String = values(6)
                        handledynamicprofilerefresh(servercontext, deviceid, tokens, names)

                    ' createresult, removeresult and updateresult share one layout: deviceid at 4,
                    ' uuid at 5 and result at 6.
                    Case "createresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim uuid As String = values(5)
                        Dim result As String = values(6)
                        handledynamicprofilecreateresult(servercontext, deviceid, uuid, result)

                    ' remove carries only deviceid and one token string.
                    Case "remove"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim token As String = values(5)
                        handledynamicprofileremove(servercontext, deviceid, token)

                    Case "removeresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim uuid As String = values(5)
                        Dim result As String = values(6)
                        handledynamicprofileremoveresult(servercontext, deviceid, uuid, result)

                    ' loadresult extends the shared result layout with profiledata at index 7.
                    Case "loadresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim uuid As String = values(5)
                        Dim result As String = values(6)
                        Dim profiledata As String = values(7)
                        handledynamicprofileloadresult(servercontext, deviceid, uuid, result, profiledata)

                    ' listresult needs at least ten elements (UBound 9). Its result sits at index
                    ' 8, between configuration and configurationdata, not right after uuid as in
                    ' the shorter replies.
                    Case "listresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim uuid As String = values(5)
                        Dim token As String = values(6)
                        Dim configuration As String = values(7)
                        Dim result As String = values(8)
                        Dim configurationdata As String = values(9)
                        handledynamicprofilelistresult(servercontext, deviceid, uuid, token, configuration, result, configurationdata)

                    Case "updateresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim uuid As String = values(5)
                        Dim result As String = values(6)
                        handledynamicprofileupdateresult(servercontext, deviceid, uuid, result)

                    ' optionsresult and modifyresult share their first five fields: deviceid,
                    ' uuid, entity, configurationtoken and result at indexes 4 to 8. optionsresult
                    ' adds optionsdata at index 9.
                    Case "optionsresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim uuid As String = values(5)
                        Dim entity As String = values(6)
                        Dim configurationtoken As String = values(7)
                        Dim result As String = values(8)
                        Dim optionsdata As String = values(9)
                        handledynamicprofileoptionsresult(servercontext, deviceid, uuid, entity, configurationtoken, result, optionsdata)

                    Case "modifyresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim uuid As String = values(5)
                        Dim entity As String = values(6)
                        Dim configurationtoken As String = values(7)
                        Dim result As String = values(8)
                        handledynamicprofilemodifyresult(servercontext, deviceid, uuid, entity, configurationtoken, result)

                End Select

            ' Only getdrives is handled for storage. Its drive list comes as one string at index
            ' 4.
            Case "storage"

                Select Case values(3)
                    Case "getdrives"

                        Dim drivesdata As String
                        drivesdata = values(4)
                        handlestoragegetdrives(servercontext, drivesdata)

                End Select


            ' recordingrule add needs at least 20 elements (UBound 19). With a 21st element, index
            ' 20 supplies prealarmrate.
            Case "recordingrule"

                Select Case values(3)
                    Case "add"

                        Dim recordingruleid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim rulename As String = values(5)
                        ' The four frame rate fields at indexes 6 to 9 are each converted to
                        ' Integer.
                        Dim fpslow As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim fpsaverage As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim fpshigh As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim fpsspeedup As Integer = solrenor.cConvert.ToInteger(values(9))
                        ' The seven schedule strings follow one rule: scheduleN is values(10 + N).
                        ' For example, schedule0 is values(10), schedule3 is values(13), and
                        ' schedule6 is values(16).
                        Dim schedule0 As String = values(10)
                        Dim schedule1 As String = values(11)
                        Dim schedule2 As String = values(12)
                        Dim schedule3 As String = values(13)
                        Dim schedule4 As String = values(14)
                        Dim schedule5 As String = values(15)
                        Dim schedule6 As String = values(16)
                        ' audio, prealarm and prealarmduration come from indexes 17 to 19, right
                        ' after the last schedule.
                        Dim audio As Integer = solrenor.cConvert.ToInteger(values(17))
                        Dim prealarm As Integer = solrenor.cConvert.ToInteger(values(18))
                        Dim prealarmduration As Integer = solrenor.cConvert.ToInteger(values(19))
                        ' prealarmrate defaults to 1, not 0, when the message ends at index 19.
                        Dim prealarmrate As Integer = 1
                        If UBound(values) >= 20 Then prealarmrate = solrenor.cConvert.ToInteger(values(20))
                        handlerecordingruleadd(servercontext, recordingruleid, rulename, fpslow, fpsaverage, fpshigh, fpsspeedup, schedule0, schedule1, schedule2, schedule3, schedule4, schedule5, schedule6, audio, prealarm, prealarmduration, prealarmrate)

                    ' The add reply is keyed by the rule name at index 4, not by a numeric id.
                    Case "addresult"
                        Dim rulename As String = values(4)
                        Dim result As String = values(5)

                        handlerecordingruleaddresult(servercontext, rulename, result)

                    ' remove passes only the Integer rule id from index 4.
                    Case "remove"
                        Dim recordingruleid As Integer = solrenor.cConvert.ToInteger(values(4))
                        handlerecordingruleremove(servercontext, recordingruleid)

                    Case "removeresult"
                        Dim result As String = values(4)
                        handlerecordingruleremoveresult(servercontext, result)

                    ' exceptions and exceptionsresult each read a single string at index 4.
                    Case "exceptions"
                        Dim exceptionsdata As String = values(4)
                        handlerecordingruleexceptions(servercontext, exceptionsdata)

                    Case "exceptionsresult"
                        Dim result As String = values(4)
                        handlerecordingruleexceptionsresult(servercontext, result)

                End Select

            ' mediastore create needs indexes 4 through 7. size uses ToLong, so it can exceed the
            ' Integer range, while limit is an Integer.
            Case "mediastore"

                Select Case values(3)
                    Case "create"
                        Dim strMediaStorePath As String
                        Dim intMediaStoreID, limit As Integer
                        Dim size As Long
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        strMediaStorePath = values(5)
                        size = solrenor.cConvert.ToLong(values(6))
                        limit = solrenor.cConvert.ToInteger(values(7))
                        Dim encrypt As Boolean = False
                        ' encrypt stays False unless index 8 is present.
                        If UBound(values) >= 8 Then encrypt = solrenor.cConvert.ToBool(values(8))
                        handlemediastorecreate(servercontext, intMediaStoreID, strMediaStorePath, size, limit, encrypt)

                    ' The mediastore replies create, update and remove convert their result at
                    ' index 4 to Integer. Most other topics pass the result on as a string.
                    Case "createresult"
                        Dim result As Integer
                        result = solrenor.cConvert.ToInteger(values(4))
                        handlemediastorecreateresult(servercontext, result)

                    ' update has the create layout without the path. size moves to index 5, limit
                    ' to 6, and the optional encrypt flag to 7 instead of 8.
                    Case "update"
                        Dim intMediaStoreID, limit As Integer
                        Dim size As Long
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        size = solrenor.cConvert.ToLong(values(5))
                        limit = solrenor.cConvert.ToInteger(values(6))
                        Dim encrypt As Boolean = False
                        ' encrypt stays False unless index 7 is present.
                        If UBound(values) >= 7 Then encrypt = solrenor.cConvert.ToBool(values(7))
                        handlemediastoreupdate(servercontext, intMediaStoreID, size, limit, encrypt)

                    Case "updateresult"
                        Dim result As Integer
                        result = solrenor.cConvert.ToInteger(values(4))
                        handlemediastoreupdateresult(servercontext, result)

                    ' remove needs only the store id at index 4.
                    Case "remove"
                        Dim intMediaStoreID As Integer
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        handlemediastoreremove(servercontext, intMediaStoreID)

                    Case "removeresult"
                        Dim result As Integer
                        result = solrenor.cConvert.ToInteger(values(4))
                        handlemediastoreremoveresult(servercontext, result)

                    ' map and mapresult each pass one string from index 4 unchanged.
                    Case "map"
                        Dim mapstring As String
                        mapstring = values(4)
                        handlemediastoremap(servercontext, mapstring)

                    Case "mapresult"
                        Dim result As String
                        result = values(4)
                        handlemediastoremapresult(servercontext, result)

                    ' stats needs indexes 4 through 8. day stays a string here, while metadata
                    ' loadstats splits its date into Integer year, month and day.
                    Case "stats"
                        Dim intMediaStoreID As Integer
                        Dim allocated, sessionid As Long
                        Dim day As String
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        day = values(5)
                        ' sessionid comes before allocated in the message, and the handler
                        ' receives them in the same order.
                        sessionid = solrenor.cConvert.ToLong(values(6))
                        allocated = solrenor.cConvert.ToLong(values(7))
                        Dim statsdata As String = values(8)
                        handlemediastorestats(servercontext, intMediaStoreID, day, sessionid, allocated, statsdata)
                End Select

            ' Only setpreset is handled for ptzconfig. It needs indexes 4 through 9, with
            ' deviceid, presetid and presettype all converted to Short.
            Case "ptzconfig"

                Select Case values(3)
                    Case "setpreset"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim presetid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim presettype As Short = solrenor.cConvert.ToShort(values(6))
                        Dim presetname As String = values(7)
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(9))
                        handleptzconfigsetpreset(servercontext, deviceid, presetid, presettype, presetname, userid, userinternalid)
                End Select

            ' add and update share one layout: deviceid at 4, windowid at 5, the four edges at 6
            ' to 9, then sensitivity, history and objectsize at 10 to 12.
            Case "motiondetection"

                Select Case values(3)

                    Case "add"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim windowid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim left As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim top As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim right As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim bottom As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim sensitivity As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim history As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim objectsize As Integer = solrenor.cConvert.ToInteger(values(12))
                        handlemotiondetectionadd(servercontext, deviceid, windowid, left, top, right, bottom, sensitivity, history, objectsize)

                    ' addresult and removeresult identify the window by deviceid and windowid
                    ' before the result at index 6.
                    Case "addresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim windowid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)
                        handlemotiondetectionaddresult(servercontext, deviceid, windowid, result)

                    ' reset needs only the deviceid at index 4, and its reply adds a result at
                    ' index 5.
                    Case "reset"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        handlemotiondetectionreset(servercontext, deviceid)

                    Case "resetresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim result As String = values(5)
                        handlemotiondetectionresetresult(servercontext, deviceid, result)

                    Case "update"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim windowid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim left As Integer = solrenor.cConvert.ToInteger(values(6))
                        ' The wire order is left, top, right, bottom, and the handler takes them
                        ' in that same order. All are Integer, so a mismatch would compile and
                        ' swap coordinates without any error.
                        Dim top As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim right As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim bottom As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim sensitivity As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim history As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim objectsize As Integer = solrenor.cConvert.ToInteger(values(12))
                        handlemotiondetectionupdate(servercontext, deviceid, windowid, left, top, right, bottom, sensitivity, history, objectsize)

                    ' remove needs deviceid and windowid at indexes 4 and 5, with no result field.
                    Case "remove"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim windowid As Integer = solrenor.cConvert.ToInteger(values(5))
                        handlemotiondetectionremove(servercontext, deviceid, windowid)

                    Case "removeresult"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim windowid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)
                        handlemotiondetectionremoveresult(servercontext, deviceid, windowid, result)

                End Select


            ' restrict needs at least nine elements (UBound 8). devices, permissions and
            ' ptzpriorities stay raw strings.
            Case "system"

                Select Case values(3)
                    Case "restrict"
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim devices As String = values(6)
                        Dim permissions As String = values(7)
                        Dim ptzpriorities As String = values(8)
                        Dim recordlimits As String = ""
                        ' recordlimits stays an empty string when the message ends at index 8.
                        If UBound(values) >= 9 Then recordlimits = values(9)
                        handlesystemrestrict(servercontext, userid, userinternalid, devices, permissions, ptzpriorities, recordlimits)
                    ' restrictresult identifies the user by both ids at indexes 4 and 5, then
                    ' gives the result at 6.
                    Case "restrictresult"
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)
                        handlesystemrestrictresult(servercontext, userid, userinternalid, result)
                End Select

            ' loadevents and loadbookmarks share one layout: deviceid at 4, two Long stamps at 5
            ' and 6, and a data string at 7. Only the handler differs.
            Case "media"

                Select Case values(3)
                    Case "loadevents"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim firststamp As Long = solrenor.cConvert.ToLong(values(5))
                        Dim laststamp As Long = solrenor.cConvert.ToLong(values(6))
                        Dim eventdata As String = values(7)
                        handlemedialoadevents(servercontext, deviceid, firststamp, laststamp, eventdata)
                    Case "loadbookmarks"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim firststamp As Long = solrenor.cConvert.ToLong(values(5))
                        Dim laststamp As Long = solrenor.cConvert.ToLong(values(6))
                        Dim bookmarkdata As String = values(7)
                        handlemedialoadbookmarks(servercontext, deviceid, firststamp, laststamp, bookmarkdata)
                    ' loadstats needs indexes 4 through 6: an Integer usercontext, a Long
                    ' sessionid and the read data string.
                    Case "loadstats"
                        Dim usercontext As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim sessionid As Long = solrenor.cConvert.ToLong(values(5))
                        Dim readdata As String = values(6)
                        ' extended stays False unless index 7 is present.
                        Dim extended As Boolean = False
                        If UBound(values) >= 7 Then extended = solrenor.cConvert.ToBool(values(7))
                        handlemedialoadstats(servercontext, usercontext, sessionid, readdata, extended)
                    Case "loadstats2"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim usercontext As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim sessionid As Long = solrenor.cConvert.ToLong(values(6))
                        Dim readdata As String = values(7)
                        ' In loadstats2 the extended flag sits one index later than in
                        ' loadstats, at 8, because the deviceid field comes first.
                        Dim extended As Boolean = False
                        If UBound(values) >= 8 Then extended = solrenor.cConvert.ToBool(values(8))
                        handlemedialoadstats2(servercontext, deviceid, usercontext, sessionid, readdata, extended)

                End Select

            ' ping is matched at values(3) and reads nothing after it, so a four-element net
            ' message is enough.
            Case "net"
                Select Case values(3)
                    Case "ping"
                        ' A ping carries no payload, so only the server context is passed on.
                        handlenetping(servercontext)
                End Select

            ' data needs a Short deviceid at index 4 and the metadata string at index 5.
            Case "metadata"
                Select Case values(3)
                    Case "data"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim metadata As String = values(5)
                        handlemetadatadata(servercontext, deviceid, metadata)
                    ' loadstats needs at least nine elements (UBound 8). year, month and day are
                    ' separate Integers at indexes 5 to 7.
                    Case "loadstats"
                        Dim sessionid As Long = solrenor.cConvert.ToLong(values(4))
                        Dim year As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim month As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim day As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim readdata As String = values(8)
                        ' initial defaults to -1 rather than 0 when index 9 is missing, which
                        ' keeps an absent field distinct from an explicit 0.
                        Dim initial As Integer = -1
                        If UBound(values) >= 9 Then initial = solrenor.cConvert.ToInteger(values(9))
                        handlemetadataloadstats(servercontext, sessionid, year, month, day, readdata, initial)
                    ' loaddetails puts sessionid at index 4 and deviceid at 5, the reverse of the
                    ' data action, where deviceid comes first.
                    Case "loaddetails"
                        Dim sessionid As Long = solrenor.cConvert.ToLong(values(4))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim readdata As String = values(6)
                        handlemetadataloaddetails(servercontext, sessionid, deviceid, readdata)
                End Select

            ' ptztour actions put tourid at index 4 and deviceid at 5. ptz runtour below reverses
            ' this, with deviceid at 4 and tourid at 5.
            Case "ptztour"

                Select Case values(3)
                    Case "add"
                        Dim tourid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim name As String = values(6)
                        Dim tourresumetime As Integer = solrenor.cConvert.ToInteger(values(7))
                        handleptztouradd(servercontext, tourid, deviceid, name, tourresumetime)
                    ' remove passes only the tour id and the Short deviceid.
                    Case "remove"
                        Dim tourid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                        handleptztourremove(servercontext, tourid, deviceid)
                    ' update needs indexes 4 through 7. The tour data at index 6 is passed on as
                    ' one string.
                    Case "update"
                        Dim tourid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim tourdata As String = values(6)
                        Dim tourresumetime As Integer = solrenor.cConvert.ToInteger(values(7))
                        ' tourrandom stays 0 when the message ends at index 7.
                        Dim tourrandom As Integer = 0
                        If UBound(values) >= 8 Then tourrandom = solrenor.cConvert.ToInteger(values(8))
                        handleptztourupdate(servercontext, tourid, deviceid, tourdata, tourresumetime, tourrandom)
                End Select


            Case "ptz"

                Select Case values(3)
                    ' runtour needs indexes 4 through 7: deviceid, tourid, then the two user ids
                    ' as Integers.
                    Case "runtour"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim tourid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(7))
                        handleptzruntour(servercontext, deviceid, tourid, userid, userinternalid)
                    ' lock carries the deviceid and the locking user's internal id. unlock below
                    ' carries only the deviceid.
                    Case "lock"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        handleptzlock(servercontext, deviceid, userinternalid)
                    Case "unlock"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        handleptzunlock(servercontext, deviceid)
                    ' lockall passes the whole lock list as one string from index 4.
                    Case "lockall"
                        Dim lockdata As String = values(4)
                        handleptzlockall(servercontext, lockdata)

                End Select

            ' Only lpr is handled under addon.
            Case "addon"

                Select Case values(3)
                    Case "lpr"

                        ' lpr messages select again on values(4). The configuration, device
                        ' and plate branches select once more on values(5), so their payload
                        ' starts at 6. The list and export branches read their payload from
                        ' index 5.
                        Select Case values(4)

                            Case "configuration"

                                Select Case values(5)
                                    Case "read"
                                        ' The read action needs at least 13 elements (UBound 12).
                                        ' The six numeric settings at indexes 6 to 11 are
                                        ' Integers, and systems at 12 stays a string.
                                        Dim license As Integer = solrenor.cConvert.ToInteger(values(6))
                                        Dim threshold As Integer = solrenor.cConvert.ToInteger(values(7))
                                        Dim badchars As Integer = solrenor.cConvert.ToInteger(values(8))
                                        Dim selections As Integer = solrenor.cConvert.ToInteger(values(9))
                                        Dim squareplates As Integer = solrenor.cConvert.ToInteger(values(10))
                                        Dim blackbackground As Integer = solrenor.cConvert.ToInteger(values(11))
                                        Dim systems As String = values(12)
                                        ' grammarfilter stays 0 when the message ends at index 12.
                                        Dim grammarfilter As Integer = 0
                                        If UBound(values) >= 13 Then grammarfilter = solrenor.cConvert.ToInteger(values(13))
                                        handleaddonlprconfigurationread(servercontext, license, threshold, badchars, selections, squareplates, blackbackground, systems, grammarfilter)

                                    ' save carries only the result at index 6.
                                    Case "save"
                                        Dim result As String = values(6)
                                        handleaddonlprconfigurationsave(servercontext, result)

                                End Select

                            ' device selects on values(5). Its add, remove and options actions
                            ' read a Short deviceid from index 6, and its reply actions read only
                            ' a result there.
                            Case "device"

                                Select Case values(5)

                                    Case "add"
                                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                                        handleaddonlprdeviceadd(servercontext, deviceid)

                                    Case "addresult"
                                        Dim result As String = values(6)
                                        handleaddonlprdeviceaddresult(servercontext, result)

                                    Case "remove"
                                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                                        handleaddonlprdeviceremove(servercontext, deviceid)

                                    Case "removeresult"
                                        Dim result As String = values(6)
                                        handleaddonlprdeviceremoveresult(servercontext, result)

                                    ' options needs indexes 6 through 8: deviceid, then framerate
                                    ' and repeat as Integers.
                                    Case "options"
                                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                                        Dim framerate As Integer = solrenor.cConvert.ToInteger(values(7))
                                        Dim repeat As Integer = solrenor.cConvert.ToInteger(values(8))
                                        handleaddonlprdeviceoptions(servercontext, deviceid, framerate, repeat)

                                    Case "optionsresult"
                                        Dim result As String = values(6)
                                        handleaddonlprdeviceoptionsresult(servercontext, result)

                                End Select

                            Case "plate"

                                Select Case values(5)

                                    ' test passes the plate string at index 6 and its result at
                                    ' index 7.
                                    Case "test"
                                        Dim plate As String = values(6)
                                        Dim result As String = values(7)
                                        handleaddonlprplatetest(servercontext, plate, result)

                                    Case "addresult"
                                        Dim result As String = values(6)
                                        handleaddonlprplateaddresult(servercontext, result)

                                    ' updateresult needs indexes 6 through 8. source is converted
                                    ' to Integer and uuid is kept as a string.
                                    Case "updateresult"
                                        Dim source As Integer = solrenor.cConvert.ToInteger(values(6))
                                        Dim uuid As String = values(7)
                                        Dim result As String = values(8)
                                        handleaddonlprplateupdateresult(servercontext, source, uuid, result)

                                    ' importresult pairs a Long sessionid at index 6 with the
                                    ' result at index 7.
                                    Case "importresult"
                                        Dim sessionid As Long = solrenor.cConvert.ToLong(values(6))
                                        Dim result As String = values(7)
                                        handleaddonlprplateimportresult(servercontext, sessionid, result)
                                    Case "removeresult"
                                        Dim result As String = values(6)
                                        handleaddonlprplateremoveresult(servercontext, result)
                                    Case "removeallresult"
                                        Dim result As String = values(6)
                                        handleaddonlprplateremoveallresult(servercontext, result)

                                End Select

                            ' list and export share one layout: a Long sessionid at index 5 and
                            ' the read data at 6. Only the handler differs.
                            Case "list"
                                Dim sessionid As Long = solrenor.cConvert.ToLong(values(5))
                                Dim readdata As String = values(6)
                                handleaddonlprlist(servercontext, sessionid, readdata)

                            Case "export"
                                Dim sessionid As Long = solrenor.cConvert.ToLong(values(5))
                                Dim readdata As String = values(6)
                                handleaddonlprexport(servercontext, sessionid, readdata)

                        End Select

                End Select

            ' add and update share one layout: an Integer id at index 4 followed by five strings
            ' at indexes 5 to 9.
            Case "adminemail"

                Select Case values(3)

                    Case "add"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim server As String = values(5)
                        Dim addressfrom As String = values(6)
                        Dim addressto As String = values(7)
                        Dim username As String = values(8)
                        Dim password As String = values(9)
                        handleadminemailadd(servercontext, id, server, addressfrom, addressto, username, password)

                    ' Each reply action under adminemail carries only a result string at index 4.
                    Case "addresult"

                        Dim result As String = values(4)
                        handleadminemailaddresult(servercontext, result)

                    Case "update"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim server As String = values(5)
                        Dim addressfrom As String = values(6)
                        Dim addressto As String = values(7)
                        Dim username As String = values(8)
                        Dim password As String = values(9)
                        handleadminemailupdate(servercontext, id, server, addressfrom, addressto, username, password)

                    Case "updateresult"

                        Dim result As String = values(4)
                        handleadminemailupdateresult(servercontext, result)

                    ' remove carries only the Integer id from index 4.
                    Case "remove"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        handleadminemailremove(servercontext, id)

                    Case "removeresult"

                        Dim result As String = values(4)
                        handleadminemailremoveresult(servercontext, result)

                    ' testresult, like the other replies, reads only the result at index 4.
                    Case "testresult"

                        Dim result As String = values(4)
                        handleadminemailtestresult(servercontext, result)

                End Select

            ' define passes the email list as one string from index 4, and defineresult returns
            ' one result string.
            Case "notification"

                Select Case values(3)

                    Case "define"

                        Dim emails As String = values(4)
                        handlenotificationdefine(servercontext, emails)

                    Case "defineresult"

                        Dim result As String = values(4)
                        handlenotificationdefineresult(servercontext, result)

                End Select

            ' set passes the variable name and its value as strings with no conversion.
            Case "system2"

                Select Case values(3)

                    Case "set"

                        Dim variable As String = values(4)
                        Dim value As String = values(5)
                        handlesystem2set(servercontext, variable, value)

                    ' setresult echoes the variable name at index 4 with the result at 5.
                    Case "setresult"

                        Dim variable As String = values(4)
                        Dim result As String = values(5)
                        handlesystem2setresult(servercontext, variable, result)

                End Select

            ' recording and live each pass one states string from index 4 to their own handler.
            Case "states"

                Select Case values(3)

                    Case "recording"

                        Dim statesdata As String = values(4)
                        handlestatesrecording(servercontext, statesdata)

                    Case "live"

                        Dim statesdata As String = values(4)
                        handlestateslive(servercontext, statesdata)

                End Select

            ' add and update share one layout: id at 4, name at 5, a Date from ToDate at 6, then
            ' period, significancy and duration as Integers at 7 to 9.
            Case "timesource"

                Select Case values(3)

                    Case "add"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim basedate As Date = solrenor.cConvert.ToDate(values(6))
                        Dim period As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim significancy As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim duration As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim extendedhandling As Integer = 0
                        ' extendedhandling is read only when the message reaches index 10, and is
                        ' 0 otherwise. The update case below applies the same test.
                        If UBound(values) >= 10 Then extendedhandling = solrenor.cConvert.ToInteger(values(10))
                        handletimesourceadd(servercontext, id, name, basedate, period, significancy, duration, extendedhandling)

                    ' addresult and updateresult pair the Integer id at index 4 with the result at
                    ' 5.
                    Case "addresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)
                        handletimesourceaddresult(servercontext, id, result)

                    Case "update"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim basedate As Date = solrenor.cConvert.ToDate(values(6))
                        Dim period As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim significancy As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim duration As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim extendedhandling As Integer = 0
                        If UBound(values) >= 10 Then extendedhandling = solrenor.cConvert.ToInteger(values(10))
                        handletimesourceupdate(servercontext, id, name, basedate, period, significancy, duration, extendedhandling)

                    Case "updateresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)
                        handletimesourceupdateresult(servercontext, id, result)

                    ' remove and removeresult go to handleservertimesourceremove and
                    ' handleservertimesourceremoveresult, which share a naming pattern different
                    ' from the add and update handlers.
                    Case "remove"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        handleservertimesourceremove(servercontext, id)

                    Case "removeresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)
                        handleservertimesourceremoveresult(servercontext, id, result)

                End Select

            ' Unlike the other topics, "event" has no action field. values(3) is already
            ' payload, and the item fields after index 5 are read only when values(5) is above
            ' zero.
            Case "event"

                ' These locals get fixed defaults before the significancy test. The handler
                ' therefore always receives defined values, whichever path the message takes.
                Dim eventsourceid As Integer
                Dim significancy As Integer
                Dim time As Date
                Dim usermessage As String
                Dim duration As Integer
                Dim resettime As Integer
                Dim servername As String
                Dim devicename As String
                Dim data As String
                Dim sattachedid As String
                Dim eventid As String
                Dim extendedhandling As Integer


                ' The event source id sits at index 3, where other topics put their action.
                eventsourceid = solrenor.cConvert.ToInteger(values(3)) ' sourceid
                ' time is converted with ToDate from index 4 and is always required, like the
                ' source id and significancy.
                time = solrenor.cConvert.ToDate(values(4))
                ' The value at index 5 decides whether item fields follow.
                significancy = solrenor.cConvert.ToInteger(values(5))

                ' The defaults are empty strings and zeros. Example: an event message ending at
                ' index 5 whose significancy is "0" reaches handleserverevent with usermessage "",
                ' duration 0, resettime 0, empty server, device and data strings, eventid "" and
                ' extendedhandling 0.
                usermessage = ""
                duration = 0
                resettime = 0
                servername = ""
                devicename = ""
                data = ""
                sattachedid = ""
                eventid = ""
                extendedhandling = 0
                ' When significancy is zero or negative, only indexes 3 to 5 are read, and the
                ' handler gets empty strings and zeros for the rest. So a message ending at index
                ' 5 is valid in that case. When significancy is above zero, indexes 6 through 11
                ' are required and 12 to 14 are optional.
                If significancy > 0 Then
                    ' items can also be skipped
                    usermessage = values(6)
                    ' duration and resettime are converted to Integer. servername, devicename and
                    ' data at indexes 9 to 11 are passed as strings.
                    duration = solrenor.cConvert.ToInteger(values(7))
                    resettime = solrenor.cConvert.ToInteger(values(8))
                    servername = values(9)
                    devicename = values(10)
                    data = values(11)
                    If UBound(values) >= 12 Then sattachedid = values(12)
                    ' eventid and extendedhandling are optional and stay "" and 0 when the
                    ' message is shorter.
                    If UBound(values) >= 13 Then eventid = values(13)
                    If UBound(values) >= 14 Then extendedhandling = solrenor.cConvert.ToInteger(values(14))
                End If

                ' eventsourceid, time and significancy always come from the message. Every other
                ' argument is either its parsed value or the default set above.
                handleserverevent(servercontext, eventsourceid, time, significancy, usermessage, duration, resettime, servername, devicename, data, eventid, extendedhandling)

            ' Only getall is handled for discovery. It passes one data string from index 4.
            Case "discovery"

                Select Case values(3)

                    Case "getall"

                        Dim discoverydata As String
                        discoverydata = values(4)
                        handlediscoverygetall(servercontext, discoverydata)

                End Select

            Case "bookmark"

                Select Case values(3)
                    ' createresult pairs an Integer context at index 4 with the result at 5.
                    ' deleteresult carries only a result at index 4.
                    Case "createresult"
                        Dim context As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handlebookmarkcreateresult(servercontext, context, result)

                    Case "deleteresult"

                        Dim result As String = values(4)
                        handlebookmarkdeleteresult(servercontext, result)

                End Select
            ' create and update need at least 16 elements (UBound 15). downloadstart at index 10
            ' and taskstart at index 12 are converted with ToDate, and the fields between and
            ' after them are Integers.
            Case "backuptask"
                Select Case values(3)
                    Case "create"
                        Dim intBackupTaskID As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim szBackupTaskName As String = values(5)
                        Dim szBackupTaskLocation As String = values(6)
                        Dim taskpassword As String = values(7)
                        ' deviceids at index 8 is kept as one string, as in the other multi-device
                        ' messages.
                        Dim deviceids As String = values(8)
                        Dim storage As Integer = solrenor.cConvert.ToInteger(values(9))
                        ' Indexes 4 through 15 are all required for create, with no optional
                        ' trailing fields.
                        Dim downloadstart As Date = solrenor.cConvert.ToDate(values(10))
                        Dim downloadduration As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim taskstart As Date = solrenor.cConvert.ToDate(values(12))
                        Dim taskperiod As Integer = solrenor.cConvert.ToInteger(values(13))
                        Dim framerate As Integer = solrenor.cConvert.ToInteger(values(14))
                        Dim daylimit As Integer = solrenor.cConvert.ToInteger(values(15))
                        ' The handler arguments follow the wire order from the task id at index 4
                        ' to daylimit at 15.
                        handlebackuptaskcreate(servercontext, intBackupTaskID, szBackupTaskName, szBackupTaskLocation, taskpassword, deviceids, storage, downloadstart, downloadduration, taskstart, taskperiod, framerate, daylimit)
                    Case "createresult"
                        Dim szResult As String = values(4)
                        handlebackuptaskcreateresult(servercontext, szResult)
                    ' update carries the same fields at the same indexes as create.
                    Case "update"
                        Dim intBackupTaskID As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim szBackupTaskName As String = values(5)
                        Dim szBackupTaskLocation As String = values(6)
                        Dim taskpassword As String = values(7)
                        Dim deviceids As String = values(8)
                        Dim storage As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim downloadstart As Date = solrenor.cConvert.ToDate(values(10))
                        Dim downloadduration As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim taskstart As Date = solrenor.cConvert.ToDate(values(12))
                        Dim taskperiod As Integer = solrenor.cConvert.ToInteger(values(13))
                        Dim framerate As Integer = solrenor.cConvert.ToInteger(values(14))
                        Dim daylimit As Integer = solrenor.cConvert.ToInteger(values(15))
                        handlebackuptaskupdate(servercontext, intBackupTaskID, szBackupTaskName, szBackupTaskLocation, taskpassword, deviceids, storage, downloadstart, downloadduration, taskstart, taskperiod, framerate, daylimit)

                    Case "updateresult"
                        Dim result As String = values(4)
                        handlebackuptaskupdateresult(servercontext, result)

                    ' remove carries only the task id. Each reply action reads a single result
                    ' string from index 4.
                    Case "remove"
                        Dim intBackupTaskID As Integer = solrenor.cConvert.ToInteger(values(4))
                        handlebackuptaskremove(servercontext, intBackupTaskID)

                    Case "removeresult"
                        Dim result As String = values(4)
                        handlebackuptaskremoveresult(servercontext, result)

                End Select


            ' values(3) is a context number here, not an action. There is no inner Select, so
            ' every timezone message reaches the handler.
            Case "timezone"

                ' A timezone message needs indexes 3 and 4. The offset is converted to Integer,
                ' and the daylight data stays a raw string.
                Dim baseutcoffset As Integer
                baseutcoffset = solrenor.cConvert.ToInteger(values(3))
                Dim daylightinfodata As String = values(4)
                handletimezone(servercontext, baseutcoffset, daylightinfodata)

        End Select

    End Sub

End Class
