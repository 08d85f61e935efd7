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

        Dim a, b As String
        Dim sTmp, sServerName As String
        Dim intTmp As Integer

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

                Select Case values(3)
                    Case "get"
                        Select Case values(4)

                            Case "server"
                                ' get the name and version of the current server api
                                sServerName = values(5)
                                ' a stays an empty string when the message has no index 6.
                                a = ""
                                b = ""
                                If UBound(values) >= 6 Then a = values(6)
                                If UBound(values) >= 7 Then b = values(7)
                                handledatasetgetserver(servercontext, sServerName, a)

                        End Select

                End Select

            Case "device"

                Select Case values(3)

                    Case "detect"

                        Dim host As String
                        Dim port As Integer
                        Dim port2 As Long
                        Dim config As String
                        host = values(4)
                        port = solrenor.cConvert.ToInteger(values(5))
                        port2 = solrenor.cConvert.ToLong(values(6))
                        config = values(7)

                        handledevicedetect(servercontext, host, port, port2, config)

                    Case "add"

                        ' add a device with device id and ip source id
                        Dim id As Short
                        Dim hostid As String
                        Dim intDeviceTypeID As Integer
                        Dim description As String
                        Dim intCaptureSourceID As Integer
                        Dim objAddMask As String
                        Dim strSourceID As String
                        Dim intCamID, intSourceID, intLocationID, intdeviceid As Integer
                        Dim strChannels As String
                        ' id at index 4 is a Short, while intdeviceid at index 14 is a
                        ' separate Integer field. Every index from 4 through 15 is required,
                        ' and none has a default.
                        id = solrenor.cConvert.ToShort(values(4))
                        hostid = values(5)
                        intDeviceTypeID = solrenor.cConvert.ToInteger(values(6))
                        description = values(7)
                        intCaptureSourceID = solrenor.cConvert.ToInteger(values(8))
                        objAddMask = values(9)
                        strSourceID = values(ADAPTIVESPACER)
                        intCamID = solrenor.cConvert.ToInteger(values(11))
                        intSourceID = solrenor.cConvert.ToInteger(values(12))
                        intLocationID = solrenor.cConvert.ToInteger(values(13))
                        intdeviceid = solrenor.cConvert.ToInteger(values(14))
                        strChannels = values(15)
                        handledeviceadd(servercontext, id, hostid, intDeviceTypeID, description, intCaptureSourceID, objAddMask, strSourceID, intCamID, intSourceID, intLocationID, intdeviceid, strChannels)

                    Case "addresult"

                        ' id was also declared in the add branch. Each Case is its own block
                        ' scope, so the same name can be redeclared, even with another type.
                        Dim id As Short
                        Dim s As String
                        id = solrenor.cConvert.ToShort(values(4))
                        s = values(5)
                        handledeviceaddresult(servercontext, id, s)

                    Case "removebatch"
                        Dim cspl As String
                        ' The batch list is passed on as one undivided string.
                        cspl = values(4)
                        handleserverdeviceremovebatch(servercontext, cspl)

                    Case "removebatchresult"

                        Dim result As String
                        Dim ref As String
                        result = values(4)
                        ref = values(5)

                        handleserverdeviceremovebatchresult(servercontext, result, ref)

                    Case "update"

                        ' update adds a third selector at values(4), so its payload starts at
                        ' index 5.
                        Select Case values(4)
                            Case "videostream"

                                Dim idx As Integer
                                Dim strStreamSourceID As String
                                Dim intWidth, intHeight, intRate, intDropRate, intFramerate As Integer
                                Dim intMinSQ, intMaxSQ, intMinBitrate, intMaxBitrate, intAudioSource As Integer
                                Dim strVideoConfig As String
                                Dim intSaveLatency As Integer
                                Dim intThroughput As Integer

                                idx = solrenor.cConvert.ToInteger(values(5))
                                strStreamSourceID = values(6)
                                ' The wire order is height, drop rate, width, then frame rate,
                                ' which is not the Dim order above. The handler's parameters
                                ' follow the wire order. All of these are Integer, so
                                ' reordering only one side would still compile and silently
                                ' swap the values.
                                intHeight = solrenor.cConvert.ToInteger(values(7))
                                intDropRate = solrenor.cConvert.ToInteger(values(8))
                                intWidth = solrenor.cConvert.ToInteger(values(9))
                                intFramerate = solrenor.cConvert.ToInteger(values(ADAPTIVESPACER))
                                intMaxSQ = solrenor.cConvert.ToInteger(values(11))
                                intAudioSource = solrenor.cConvert.ToInteger(values(12))
                                strVideoConfig = values(13)
                                intMaxBitrate = solrenor.cConvert.ToInteger(values(14))
                                intMinBitrate = solrenor.cConvert.ToInteger(values(15))
                                intMinSQ = solrenor.cConvert.ToInteger(values(16))
                                intRate = solrenor.cConvert.ToInteger(values(17))
                                intSaveLatency = solrenor.cConvert.ToInteger(values(18))
                                ' intTmp and sTmp are the method-level scratch variables. Here
                                ' they carry fields 19 and 20 unconverted by name straight to
                                ' the handler.
                                intTmp = solrenor.cConvert.ToInteger(values(19))
                                sTmp = values(20)
                                intThroughput = 0
                                ' Throughput is optional, and a message ending at index 20
                                ' yields 0.
                                If UBound(values) >= 21 Then intThroughput = solrenor.cConvert.ToInteger(values(21))
                                handledeviceupdatevideostream(servercontext, idx, strStreamSourceID, intHeight, intDropRate, intWidth, intFramerate, intMaxSQ, intAudioSource, strVideoConfig, intMaxBitrate, intMinBitrate, intMinSQ, intRate, intSaveLatency, intTmp, sTmp, intThroughput)

                            Case "configuration"

                                Dim idx1 As Integer
                                Dim s1 As String
                                Dim idx2 As Integer
                                Dim strSource As String
                                Dim intProtocol As Integer
                                Dim strHost As String
                                Dim intPort As Integer
                                Dim intLocationx As Integer
                                Dim intLocationy As Integer
                                Dim intLocationz As Integer
                                Dim intFielddelay As Integer
                                Dim intStreamSourceID As Integer, intDisableStatic As Integer
                                Dim intChannels As Integer
                                Dim intDirectionAngle, intFieldOfViewAngle As Integer

                                idx1 = solrenor.cConvert.ToInteger(values(5))
                                strSource = values(6)
                                s1 = values(7)
                                idx2 = solrenor.cConvert.ToInteger(values(8))
                                intFielddelay = solrenor.cConvert.ToInteger(values(9))
                                intProtocol = solrenor.cConvert.ToInteger(values(ADAPTIVESPACER))
                                intChannels = solrenor.cConvert.ToInteger(values(11))
                                strHost = values(12)
                                intPort = solrenor.cConvert.ToInteger(values(13))
                                intStreamSourceID = solrenor.cConvert.ToInteger(values(14))
                                intDisableStatic = solrenor.cConvert.ToInteger(values(15))
                                intLocationx = solrenor.cConvert.ToInteger(values(16))
                                intLocationy = solrenor.cConvert.ToInteger(values(17))
                                intLocationz = solrenor.cConvert.ToInteger(values(18))
                                intDirectionAngle = 0
                                intFieldOfViewAngle = 0
                                ' The direction and field-of-view angles are optional and
                                ' default to 0 when the message ends at index 18.
                                If UBound(values) >= 19 Then intDirectionAngle = solrenor.cConvert.ToInteger(values(19))
                                If UBound(values) >= 20 Then intFieldOfViewAngle = solrenor.cConvert.ToInteger(values(20))
                                handledeviceupdateconfiguration(servercontext, idx1, strSource, s1, idx2, intFielddelay, intProtocol, intChannels, strHost, intPort, intStreamSourceID, intDisableStatic, intLocationx, intLocationy, intLocationz, intDirectionAngle, intFieldOfViewAngle)

                            Case "eventsource"

                                Dim idx0 As Short, idx1 As Integer
                                Dim intEventSourceBaseFlag As Integer
                                Dim src0 As solrenoron.DeviceSource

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

                                idx0 = solrenor.cConvert.ToShort(values(5))
                                ' CType to an enum does not check that the integer is a
                                ' defined DeviceSource member, so an unknown code reaches the
                                ' handler as an undefined enum value.
                                src0 = CType(solrenor.cConvert.ToInteger(values(6)), solrenoron.DeviceSource)
                                idx1 = solrenor.cConvert.ToInteger(values(7))
                                strEventSourcePort = values(8)
                                strEventSourceConfig = values(9)
                                strEventSourceUsername = values(ADAPTIVESPACER)
                                strEventSourcePassword = values(11)
                                strEventSourceSourceID = values(12)
                                strEventSourceTripwireID = values(13)
                                strCommandscript = values(14)
                                strEventSourceOurPort = values(15)
                                intwaitTime = solrenor.cConvert.ToInteger(values(16))
                                intSavelatency = solrenor.cConvert.ToInteger(values(17))
                                intseverityid = solrenor.cConvert.ToInteger(values(18))
                                intEventcategoryid = solrenor.cConvert.ToInteger(values(19))
                                intEventitemgroup1id = solrenor.cConvert.ToInteger(values(20))
                                intEventSourceBaseFlag = 0
                                ' The base flag is optional and defaults to 0 for messages
                                ' ending at index 20.
                                If UBound(values) >= 21 Then intEventSourceBaseFlag = solrenor.cConvert.ToInteger(values(21))
                                handledeviceupdateeventsource(servercontext, idx0, src0, idx1, strEventSourcePort, strEventSourceConfig, strEventSourceUsername, strEventSourcePassword, strEventSourceSourceID, strEventSourceTripwireID, strCommandscript, strEventSourceOurPort, intwaitTime, intSavelatency, intseverityid, intEventcategoryid, intEventitemgroup1id, intEventSourceBaseFlag)

                            Case "symbolicnames"

                                Dim idx1 As Short

                                Dim strRequestURL As String
                                Dim strSymbolicNames As String

                                idx1 = solrenor.cConvert.ToShort(values(5))
                                strRequestURL = values(6)
                                strSymbolicNames = values(7)
                                handledeviceupdatesymbolicnames(servercontext, idx1, strRequestURL, strSymbolicNames)

                            Case "geolocation"

                                Dim sN As Short = solrenor.cConvert.ToShort(values(5))
                                Dim status As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim dlat As Double = solrenor.cConvert.ToDouble(values(7))
                                Dim dlong As Double = solrenor.cConvert.ToDouble(values(8))
                                handledeviceupdategeolocation(servercontext, sN, status, dlat, dlong)

                            Case "geolocationresult"
                                Dim sN As Short = solrenor.cConvert.ToShort(values(5))
                                Dim result As String = values(6)
                                handledeviceupdategeolocationresult(servercontext, sN, result)

                            Case "address"
                                Dim result As Short = solrenor.cConvert.ToShort(values(5))
                                Dim s As String = values(6)
                                ' lat and long are passed as Nothing, not as empty strings,
                                ' when the message ends at index 6. long is bracketed because
                                ' Long is a keyword.
                                Dim lat As String = Nothing
                                Dim [long] As String = Nothing
                                If UBound(values) >= 7 Then
                                    lat = values(7)
                                    [long] = values(8)
                                End If
                                handledeviceupdateaddress(servercontext, result, s, lat, [long])

                            Case "addressresult"
                                Dim result As Short = solrenor.cConvert.ToShort(values(5))
                                Dim s As String = values(6)
                                handledeviceupdateaddressresult(servercontext, result, s)

                            Case "recordingrules"
                                Dim aspl As String = values(5)
                                Dim id As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim s1 As Integer = solrenor.cConvert.ToInteger(values(7))
                                Dim s2 As Integer = solrenor.cConvert.ToInteger(values(8))
                                Dim s3 As Integer = solrenor.cConvert.ToInteger(values(9))
                                handledeviceupdaterecordingrules(servercontext, aspl, id, s1, s2, s3)

                        End Select

                    Case "updateresult"

                        Dim s As String
                        Dim result As String
                        s = values(4)
                        result = values(5)
                        handledeviceupdateresult(servercontext, s, result)
                    Case "updatesourceresult"

                        Dim result As Short
                        Dim s As String
                        result = solrenor.cConvert.ToShort(values(4))
                        s = values(5)
                        handledeviceupdatesourceresult(servercontext, result, s)
                    Case "reattach"

                        Dim s As String
                        s = values(4)
                        handledevicereattach(servercontext, s)

                    Case "manualrecordingstart"
                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim groupid As String = values(6)
                        handledevicemanualrecordingstart(servercontext, result, id, groupid)

                    Case "manualrecordingstop"
                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim groupid As String = values(6)
                        handledevicemanualrecordingstop(servercontext, result, id, groupid)
                    Case "motionconfiguration"
                        ' motionconfiguration and dynamicevent select again on values(4), so
                        ' their payload starts at index 5.
                        Select Case values(4)
                            Case "update"
                                Dim result As Short = solrenor.cConvert.ToShort(values(5))
                                Dim id As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim vs As Integer = solrenor.cConvert.ToInteger(values(7))
                                Dim blevel As Integer = solrenor.cConvert.ToInteger(values(8))
                                Dim mdes As Integer = solrenor.cConvert.ToInteger(values(9))
                                Dim areas As String = values(ADAPTIVESPACER)
                                handledevicemotionconfigurationupdate(servercontext, result, id, vs, blevel, mdes, areas)
                            Case "updateresult"
                                Dim result As Short = solrenor.cConvert.ToShort(values(5))
                                Dim id As String = values(6)
                                handledevicemotionconfigurationupdateresult(servercontext, result, id)
                        End Select

                    Case "dynamicevent"
                        Select Case values(4)
                            Case "load"
                                Dim result As Short = solrenor.cConvert.ToShort(values(5))
                                Dim timestamp As Long = solrenor.cConvert.ToLong(values(6))
                                Dim id As String = values(7)
                                handledevicedynamiceventload(servercontext, result, timestamp, id)
                            Case "add"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim devicetypeid As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim typeid As String = values(7)
                                Dim firstday As String = values(8)
                                Dim lastday As String = values(9)
                                Dim timetable As String = values(ADAPTIVESPACER)
                                Dim categoryid As Integer = solrenor.cConvert.ToInteger(values(11))
                                handledevicedynamiceventadd(servercontext, deviceid, devicetypeid, typeid, firstday, lastday, timetable, categoryid)
                            Case "addresult"
                                Dim result As String = values(5)
                                handledevicedynamiceventaddresult(servercontext, result)
                            Case "update"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim id As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim typeid As String = values(7)
                                Dim timetable As String = values(8)
                                Dim eventcategoryid As Integer = solrenor.cConvert.ToInteger(values(9))
                                handledevicedynamiceventupdate(servercontext, deviceid, id, typeid, timetable, eventcategoryid)

                            Case "updateresult"
                                Dim result As String = values(5)
                                handledevicedynamiceventupdateresult(servercontext, result)
                            Case "remove"
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))
                                Dim typeid As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim id As Integer = solrenor.cConvert.ToInteger(values(7))
                                handledevicedynamiceventremove(servercontext, deviceid, typeid, id)
                            Case "removeresult"
                                Dim result As String = values(5)
                                handledevicedynamiceventremoveresult(servercontext, result)
                        End Select
                End Select

            Case "dynamictype"

                Select Case values(3)
                    Case "add"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        ' A dynamictype add requires every index from 4 through 22, and none
                        ' has a default.
                        Dim icon As String = values(5)
                        Dim fielddelay As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim reseton As Integer = solrenor.cConvert.ToInteger(values(7))

                        Dim offstate As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim db As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim oscid As Integer = solrenor.cConvert.ToInteger(values(ADAPTIVESPACER))
                        Dim lampsource As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(12))
                        Dim selectorid As String = values(13)
                        Dim changeday As Integer = solrenor.cConvert.ToInteger(values(14))
                        Dim categoryid As Integer = solrenor.cConvert.ToInteger(values(15))
                        Dim blue As Integer = solrenor.cConvert.ToInteger(values(16))
                        Dim warning As Integer = solrenor.cConvert.ToInteger(values(17))
                        Dim active As Integer = solrenor.cConvert.ToInteger(values(18))
                        Dim display As Integer = solrenor.cConvert.ToInteger(values(19))
                        Dim parentid As Integer = solrenor.cConvert.ToInteger(values(20))
                        Dim readpermit As Integer = solrenor.cConvert.ToInteger(values(21))
                        Dim writepermit As Integer = solrenor.cConvert.ToInteger(values(22))
                        handledynamictypeadd(servercontext, result, icon, fielddelay, reseton, offstate, db, oscid, lampsource, id, selectorid, changeday, categoryid, blue, warning, active, display, parentid, readpermit, writepermit)
                End Select

            Case "dynamicprofile"

                Select Case values(3)

                    Case "add"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim sid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim sname As String = values(6)
                        Dim sstate As String = values(7)
                        handledynamicprofileadd(servercontext, result, sid, sname, sstate)

                    Case "refresh"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim sidlist As String = values(5)
                        Dim sresult As String = values(6)
                        handledynamicprofilerefresh(servercontext, result, sidlist, sresult)

                    Case "createresult"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim sname As String = values(5)
                        Dim id As String = values(6)
                        handledynamicprofilecreateresult(servercontext, result, sname, id)

                    Case "remove"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As String = values(5)
                        handledynamicprofileremove(servercontext, result, id)

                    Case "removeresult"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As String = values(5)
                        Dim s As String = values(6)
                        handledynamicprofileremoveresult(servercontext, result, id, s)

                    Case "loadresult"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As String = values(5)
                        Dim sid As String = values(6)
                        Dim data As String = values(7)
                        handledynamicprofileloadresult(servercontext, result, id, sid, data)

                    Case "listresult"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As String = values(5)
                        Dim sid As String = values(6)
                        Dim acl As String = values(7)
                        Dim sdata As String = values(8)
                        Dim options As String = values(9)
                        handledynamicprofilelistresult(servercontext, result, id, sid, acl, sdata, options)

                    Case "updateresult"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As String = values(5)
                        Dim resultdata As String = values(6)
                        handledynamicprofileupdateresult(servercontext, result, id, resultdata)

                    Case "optionsresult"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As String = values(5)
                        Dim sid As String = values(6)
                        Dim readAcl As String = values(7)
                        Dim writeAcl As String = values(8)
                        Dim options As String = values(9)
                        handledynamicprofileoptionsresult(servercontext, result, id, sid, readAcl, writeAcl, options)

                    Case "modifyresult"

                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As String = values(5)
                        Dim sid As String = values(6)
                        Dim sdata As String = values(7)
                        Dim options As String = values(8)
                        handledynamicprofilemodifyresult(servercontext, result, id, sid, sdata, options)

                End Select

            Case "storage"

                Select Case values(3)
                    Case "getdrives"

                        Dim s1 As String
                        s1 = values(4)
                        handlestoragegetdrives(servercontext, s1)

                End Select


            Case "recordingrule"

                Select Case values(3)
                    Case "add"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim triggeron As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim enabled As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim autoprotect As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim channelmix As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim ipstreams As String = values(ADAPTIVESPACER)
                        Dim time As String = values(11)
                        Dim preevent As String = values(12)
                        Dim postevent As String = values(13)
                        Dim updateevent As String = values(14)
                        Dim usermessages As String = values(15)
                        Dim conditionals As String = values(16)
                        Dim mediastoreid As Integer = solrenor.cConvert.ToInteger(values(17))
                        Dim datamediastoreid As Integer = solrenor.cConvert.ToInteger(values(18))
                        Dim datadaysback As Integer = solrenor.cConvert.ToInteger(values(19))
                        ' groupid defaults to 1, not 0, when the message ends at index 19.
                        Dim groupid As Integer = 1
                        If UBound(values) >= 20 Then groupid = solrenor.cConvert.ToInteger(values(20))
                        handlerecordingruleadd(servercontext, id, name, triggeron, enabled, autoprotect, channelmix, ipstreams, time, preevent, postevent, updateevent, usermessages, conditionals, mediastoreid, datamediastoreid, datadaysback, groupid)

                    Case "addresult"
                        Dim reason As String = values(4)
                        Dim ref As String = values(5)

                        handlerecordingruleaddresult(servercontext, reason, ref)

                    Case "remove"
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        handlerecordingruleremove(servercontext, id)

                    Case "removeresult"
                        Dim ref As String = values(4)
                        handlerecordingruleremoveresult(servercontext, ref)

                    Case "exceptions"
                        Dim id As String = values(4)
                        handlerecordingruleexceptions(servercontext, id)

                    Case "exceptionsresult"
                        Dim id As String = values(4)
                        handlerecordingruleexceptionsresult(servercontext, id)

                End Select

            Case "mediastore"

                Select Case values(3)
                    Case "create"
                        Dim strMediaStorePath As String
                        Dim intMediaStoreID, intFree As Integer
                        Dim lngExpectedMax As Long
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        strMediaStorePath = values(5)
                        lngExpectedMax = solrenor.cConvert.ToLong(values(6))
                        intFree = solrenor.cConvert.ToInteger(values(7))
                        Dim blnOverwrite As Boolean = False
                        ' Overwrite stays False unless index 8 is present.
                        If UBound(values) >= 8 Then blnOverwrite = solrenor.cConvert.ToBool(values(8))
                        handlemediastorecreate(servercontext, intMediaStoreID, strMediaStorePath, lngExpectedMax, intFree, blnOverwrite)

                    Case "createresult"
                        Dim intMediaStoreID As Integer
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        handlemediastorecreateresult(servercontext, intMediaStoreID)

                    Case "update"
                        Dim intMediaStoreID, intFree As Integer
                        Dim lngExpectedMax As Long
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        lngExpectedMax = solrenor.cConvert.ToLong(values(5))
                        intFree = solrenor.cConvert.ToInteger(values(6))
                        Dim blnGetDetails As Boolean = False
                        ' blnGetDetails stays False unless index 7 is present.
                        If UBound(values) >= 7 Then blnGetDetails = solrenor.cConvert.ToBool(values(7))
                        handlemediastoreupdate(servercontext, intMediaStoreID, lngExpectedMax, intFree, blnGetDetails)

                    Case "updateresult"
                        Dim intMediaStoreID As Integer
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        handlemediastoreupdateresult(servercontext, intMediaStoreID)

                    Case "remove"
                        Dim intMediaStoreID As Integer
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        handlemediastoreremove(servercontext, intMediaStoreID)

                    Case "removeresult"
                        Dim intMediaStoreID As Integer
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        handlemediastoreremoveresult(servercontext, intMediaStoreID)

                    Case "map"
                        Dim intMediaStoreMap As String
                        intMediaStoreMap = values(4)
                        handlemediastoremap(servercontext, intMediaStoreMap)

                    Case "mapresult"
                        Dim intMediaStoreMapResult As String
                        intMediaStoreMapResult = values(4)
                        handlemediastoremapresult(servercontext, intMediaStoreMapResult)

                    Case "stats"
                        Dim intMediaStoreID As Integer
                        Dim lngMediaStoreMax, lngMediaStoreFree As Long
                        Dim strMediaStorePath As String
                        intMediaStoreID = solrenor.cConvert.ToInteger(values(4))
                        strMediaStorePath = values(5)
                        ' Free space comes before the maximum in the message, and the handler
                        ' receives them in the same free-then-max order.
                        lngMediaStoreFree = solrenor.cConvert.ToLong(values(6))
                        lngMediaStoreMax = solrenor.cConvert.ToLong(values(7))
                        Dim strMediaStoreSerial As String = values(8)
                        handlemediastorestats(servercontext, intMediaStoreID, strMediaStorePath, lngMediaStoreFree, lngMediaStoreMax, strMediaStoreSerial)
                End Select

            Case "ptzconfig"

                Select Case values(3)
                    Case "setpreset"
                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim preset As Short = solrenor.cConvert.ToShort(values(5))
                        Dim setting As Short = solrenor.cConvert.ToShort(values(6))
                        Dim name As String = values(7)
                        Dim number As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim context As Integer = solrenor.cConvert.ToInteger(values(9))
                        handleptzconfigsetpreset(servercontext, result, preset, setting, name, number, context)
                End Select

            Case "motiondetection"

                Select Case values(3)

                    Case "add"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim zone As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim x1 As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim y1 As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim x2 As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim y2 As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim points As Integer = solrenor.cConvert.ToInteger(values(ADAPTIVESPACER))
                        Dim stepx As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim stepy As Integer = solrenor.cConvert.ToInteger(values(12))
                        handlemotiondetectionadd(servercontext, deviceid, zone, x1, y1, x2, y2, points, stepx, stepy)

                    Case "addresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim zone As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim host As String = values(6)
                        handlemotiondetectionaddresult(servercontext, deviceid, zone, host)

                    Case "reset"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        handlemotiondetectionreset(servercontext, deviceid)

                    Case "resetresult"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim result As String = values(5)
                        handlemotiondetectionresetresult(servercontext, deviceid, result)

                    Case "update"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim minx As Integer = solrenor.cConvert.ToInteger(values(6))
                        ' The wire order is minx, maxy, maxx, miny, and the handler takes them
                        ' in that same order. All are Integer, so a mismatch would compile and
                        ' swap coordinates without any error.
                        Dim maxy As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim maxx As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim miny As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim visible As Integer = solrenor.cConvert.ToInteger(values(ADAPTIVESPACER))
                        Dim stepxstep As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim stepystep As Integer = solrenor.cConvert.ToInteger(values(12))
                        handlemotiondetectionupdate(servercontext, deviceid, id, minx, maxy, maxx, miny, visible, stepxstep, stepystep)

                    Case "remove"

                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(5))
                        handlemotiondetectionremove(servercontext, deviceid, id)

                    Case "removeresult"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)
                        handlemotiondetectionremoveresult(servercontext, deviceid, id, result)

                End Select


            Case "system"

                Select Case values(3)
                    Case "restrict"
                        Dim cat As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim res As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim s As String = values(6)
                        Dim s3 As String = values(7)
                        Dim s4 As String = values(8)
                        Dim info As String = ""
                        ' info stays an empty string when the message ends at index 8.
                        If UBound(values) >= 9 Then info = values(9)
                        handlesystemrestrict(servercontext, cat, res, s, s3, s4, info)
                    Case "restrictresult"
                        Dim cat As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim res As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim s As String = values(6)
                        handlesystemrestrictresult(servercontext, cat, res, s)
                End Select

            Case "media"

                Select Case values(3)
                    Case "loadevents"
                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim start As Long = solrenor.cConvert.ToLong(values(5))
                        Dim length As Long = solrenor.cConvert.ToLong(values(6))
                        Dim list As String = values(7)
                        handlemedialoadevents(servercontext, result, start, length, list)
                    Case "loadbookmarks"
                        Dim result As Short = solrenor.cConvert.ToShort(values(4))
                        Dim starttime As Long = solrenor.cConvert.ToLong(values(5))
                        Dim endtime As Long = solrenor.cConvert.ToLong(values(6))
                        Dim list As String = values(7)
                        handlemedialoadbookmarks(servercontext, result, starttime, endtime, list)
                    Case "loadstats"
                        Dim deviceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim time As Long = solrenor.cConvert.ToLong(values(5))
                        Dim details As String = values(6)
                        ' live stays False unless index 7 is present.
                        Dim live As Boolean = False
                        If UBound(values) >= 7 Then live = solrenor.cConvert.ToBool(values(7))
                        handlemedialoadstats(servercontext, deviceid, time, details, live)
                    Case "loadstats2"
                        Dim context As Short = solrenor.cConvert.ToShort(values(4))
                        Dim deviceid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim id As Long = solrenor.cConvert.ToLong(values(6))
                        Dim data As String = values(7)
                        ' In loadstats2 the live flag sits one index later than in loadstats,
                        ' at 8, because the context field comes first.
                        Dim live As Boolean = False
                        If UBound(values) >= 8 Then live = solrenor.cConvert.ToBool(values(8))
                        handlemedialoadstats2(servercontext, context, deviceid, id, data, live)

                End Select

            Case "net"
                Select Case values(3)
                    Case "ping"
                        ' A ping carries no payload, so only the server context is passed on.
                        handlenetping(servercontext)
                End Select

            Case "metadata"
                Select Case values(3)
                    Case "data"
                        Dim context As Short = solrenor.cConvert.ToShort(values(4))
                        Dim data As String = values(5)
                        handlemetadatadata(servercontext, context, data)
                    Case "loadstats"
                        Dim startid As Long = solrenor.cConvert.ToLong(values(4))
                        Dim direction As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim count As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim total As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim data As String = values(8)
                        ' flags defaults to -1 rather than 0 when index 9 is missing, which
                        ' keeps an absent field distinct from an explicit 0.
                        Dim flags As Integer = -1
                        If UBound(values) >= 9 Then flags = solrenor.cConvert.ToInteger(values(9))
                        handlemetadataloadstats(servercontext, startid, direction, count, total, data, flags)
                    Case "loaddetails"
                        Dim id As Long = solrenor.cConvert.ToLong(values(4))
                        Dim context As Short = solrenor.cConvert.ToShort(values(5))
                        Dim data As String = values(6)
                        handlemetadataloaddetails(servercontext, id, context, data)
                End Select

            Case "ptztour"

                Select Case values(3)
                    Case "add"
                        Dim deviceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim id As Short = solrenor.cConvert.ToShort(values(5))
                        Dim sdata As String = values(6)
                        Dim result As Integer = solrenor.cConvert.ToInteger(values(7))
                        handleptztouradd(servercontext, deviceid, id, sdata, result)
                    Case "remove"
                        Dim deviceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim id As Short = solrenor.cConvert.ToShort(values(5))
                        handleptztourremove(servercontext, deviceid, id)
                    Case "update"
                        Dim deviceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim id As Short = solrenor.cConvert.ToShort(values(5))
                        Dim sdata As String = values(6)
                        Dim context As Integer = solrenor.cConvert.ToInteger(values(7))
                        ' result stays 0 when the message ends at index 7.
                        Dim result As Integer = 0
                        If UBound(values) >= 8 Then result = solrenor.cConvert.ToInteger(values(8))
                        handleptztourupdate(servercontext, deviceid, id, sdata, context, result)
                End Select


            Case "ptz"

                Select Case values(3)
                    Case "runtour"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim tourid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim x As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(7))
                        handleptzruntour(servercontext, deviceid, tourid, x, userid)
                    Case "lock"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(5))
                        handleptzlock(servercontext, deviceid, userid)
                    Case "unlock"
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(4))
                        handleptzunlock(servercontext, deviceid)
                    Case "lockall"
                        Dim sdata As String = values(4)
                        handleptzlockall(servercontext, sdata)

                End Select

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
                                        Dim enable As Integer = solrenor.cConvert.ToInteger(values(6))
                                        Dim channel As Integer = solrenor.cConvert.ToInteger(values(7))
                                        Dim resolution As Integer = solrenor.cConvert.ToInteger(values(8))
                                        Dim frequency As Integer = solrenor.cConvert.ToInteger(values(9))
                                        Dim enableall As Integer = solrenor.cConvert.ToInteger(values(ADAPTIVESPACER))
                                        Dim timeout As Integer = solrenor.cConvert.ToInteger(values(11))
                                        Dim countries As String = values(12)
                                        ' mode stays 0 when the message ends at index 12.
                                        Dim mode As Integer = 0
                                        If UBound(values) >= 13 Then mode = solrenor.cConvert.ToInteger(values(13))
                                        handleaddonlprconfigurationread(servercontext, enable, channel, resolution, frequency, enableall, timeout, countries, mode)

                                    Case "save"
                                        Dim result As String = values(6)
                                        handleaddonlprconfigurationsave(servercontext, result)

                                End Select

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

                                    Case "options"
                                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                                        Dim highspeed As Integer = solrenor.cConvert.ToInteger(values(7))
                                        Dim show As Integer = solrenor.cConvert.ToInteger(values(8))
                                        handleaddonlprdeviceoptions(servercontext, deviceid, highspeed, show)

                                    Case "optionsresult"
                                        Dim result As String = values(6)
                                        handleaddonlprdeviceoptionsresult(servercontext, result)

                                End Select

                            Case "plate"

                                Select Case values(5)

                                    Case "test"
                                        Dim plate As String = values(6)
                                        Dim countries As String = values(7)
                                        handleaddonlprplatetest(servercontext, plate, countries)

                                    Case "addresult"
                                        Dim result As String = values(6)
                                        handleaddonlprplateaddresult(servercontext, result)

                                    Case "updateresult"
                                        Dim list As Integer = solrenor.cConvert.ToInteger(values(6))
                                        Dim id As String = values(7)
                                        Dim result As String = values(8)
                                        handleaddonlprplateupdateresult(servercontext, list, id, result)

                                    Case "importresult"
                                        Dim added As Long = solrenor.cConvert.ToLong(values(6))
                                        Dim result As String = values(7)
                                        handleaddonlprplateimportresult(servercontext, added, result)
                                    Case "removeresult"
                                        Dim result As String = values(6)
                                        handleaddonlprplateremoveresult(servercontext, result)
                                    Case "removeallresult"
                                        Dim result As String = values(6)
                                        handleaddonlprplateremoveallresult(servercontext, result)

                                End Select

                            Case "list"
                                Dim total As Long = solrenor.cConvert.ToLong(values(5))
                                Dim list As String = values(6)
                                handleaddonlprlist(servercontext, total, list)

                            Case "export"
                                Dim total As Long = solrenor.cConvert.ToLong(values(5))
                                Dim file As String = values(6)
                                handleaddonlprexport(servercontext, total, file)

                        End Select

                End Select

            Case "adminemail"

                Select Case values(3)

                    Case "add"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim active As String = values(5)
                        Dim email As String = values(6)
                        Dim events As String = values(7)
                        Dim unlockcode As String = values(8)
                        Dim frequency As String = values(9)
                        handleadminemailadd(servercontext, id, active, email, events, unlockcode, frequency)

                    Case "addresult"

                        Dim name As String = values(4)
                        handleadminemailaddresult(servercontext, name)

                    Case "update"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim active As String = values(5)
                        Dim email As String = values(6)
                        Dim events As String = values(7)
                        Dim unlockcode As String = values(8)
                        Dim frequency As String = values(9)
                        handleadminemailupdate(servercontext, id, active, email, events, unlockcode, frequency)

                    Case "updateresult"

                        Dim result As String = values(4)
                        handleadminemailupdateresult(servercontext, result)

                    Case "remove"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        handleadminemailremove(servercontext, id)

                    Case "removeresult"

                        Dim result As String = values(4)
                        handleadminemailremoveresult(servercontext, result)

                    Case "testresult"

                        Dim email As String = values(4)
                        handleadminemailtestresult(servercontext, email)

                End Select

            Case "notification"

                Select Case values(3)

                    Case "define"

                        Dim list As String = values(4)
                        handlenotificationdefine(servercontext, list)

                    Case "defineresult"

                        Dim result As String = values(4)
                        handlenotificationdefineresult(servercontext, result)

                End Select

            Case "system2"

                Select Case values(3)

                    Case "set"

                        Dim id As String = values(4)
                        Dim result As String = values(5)
                        handlesystem2set(servercontext, id, result)

                    Case "setresult"

                        Dim id As String = values(4)
                        Dim result As String = values(5)
                        handlesystem2setresult(servercontext, id, result)

                End Select

            Case "states"

                Select Case values(3)

                    Case "recording"

                        Dim value As String = values(4)
                        handlestatesrecording(servercontext, value)

                    Case "live"

                        Dim value As String = values(4)
                        handlestateslive(servercontext, value)

                End Select

            Case "timesource"

                Select Case values(3)

                    Case "add"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim ip As String = values(5)
                        Dim lastsynchronisation As Date = solrenor.cConvert.ToDate(values(6))
                        Dim s1 As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim s2 As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim available As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim drift As Integer = 0
                        ' drift is read only when the message reaches index ADAPTIVESPACER,
                        ' and is 0 otherwise. The update case below applies the same test.
                        If UBound(values) >= ADAPTIVESPACER Then drift = solrenor.cConvert.ToInteger(values(ADAPTIVESPACER))
                        handletimesourceadd(servercontext, id, ip, lastsynchronisation, s1, s2, available, drift)

                    Case "addresult"

                        Dim result As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim ref As String = values(5)
                        handletimesourceaddresult(servercontext, result, ref)

                    Case "update"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim s1 As String = values(5)
                        Dim lastsynchronisation As Date = solrenor.cConvert.ToDate(values(6))
                        Dim i As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim j2 As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim j3 As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim drift As Integer = 0
                        If UBound(values) >= ADAPTIVESPACER Then drift = solrenor.cConvert.ToInteger(values(ADAPTIVESPACER))
                        handletimesourceupdate(servercontext, id, s1, lastsynchronisation, i, j2, j3, drift)

                    Case "updateresult"

                        Dim j1 As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' values is already a String array, so CStr makes no conversion here.
                        Dim j2 As String = CStr(values(5))
                        handletimesourceupdateresult(servercontext, j1, j2)

                    Case "remove"

                        Dim j1 As Integer = solrenor.cConvert.ToInteger(values(4))
                        handleservertimesourceremove(servercontext, j1)

                    Case "removeresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)
                        handleservertimesourceremoveresult(servercontext, id, result)

                End Select

            ' Unlike the other topics, "event" has no action field. values(3) is already
            ' payload, and the item fields after index 5 are read only when values(5) is above
            ' zero.
            Case "event"

                Dim i As Integer
                Dim j As Integer
                Dim lasttimestamp As Date
                Dim name As String
                Dim severity As Integer
                Dim itemgroup1 As Integer
                Dim sitemgroup1 As String
                Dim sitemgroup2 As String
                Dim sdevicetypeid As String
                Dim sattachedid As String
                Dim sdata As String
                Dim therecordingruleid As Integer


                i = solrenor.cConvert.ToInteger(values(3)) ' sourceid
                lasttimestamp = solrenor.cConvert.ToDate(values(4))
                ' The value at index 5 decides whether item fields follow.
                j = solrenor.cConvert.ToInteger(values(5))

                name = ""
                severity = 0
                itemgroup1 = 0
                sitemgroup1 = ""
                sitemgroup2 = ""
                sdevicetypeid = ""
                sattachedid = ""
                sdata = ""
                therecordingruleid = 0
                ' When j is zero or negative, only indexes 3 to 5 are read, and the handler
                ' gets empty strings and zeros for the rest. So a message ending at index 5 is
                ' valid in that case. When j is above zero, indexes 6 through 11 are required
                ' and 12 to 14 are optional.
                If j > 0 Then
                    ' items can also be skipped
                    name = values(6)
                    severity = solrenor.cConvert.ToInteger(values(7))
                    itemgroup1 = solrenor.cConvert.ToInteger(values(8))
                    sitemgroup1 = values(9)
                    sitemgroup2 = values(ADAPTIVESPACER)
                    sdevicetypeid = values(11)
                    If UBound(values) >= 12 Then sattachedid = values(12)
                    ' sdata and the recording rule id are optional and stay "" and 0 when the
                    ' message is shorter.
                    If UBound(values) >= 13 Then sdata = values(13)
                    If UBound(values) >= 14 Then therecordingruleid = solrenor.cConvert.ToInteger(values(14))
                End If

                handleserverevent(servercontext, i, lasttimestamp, j, name, severity, itemgroup1, sitemgroup1, sitemgroup2, sdevicetypeid, sdata, therecordingruleid)

            Case "discovery"

                Select Case values(3)

                    Case "getall"

                        Dim strCameras As String
                        strCameras = values(4)
                        handlediscoverygetall(servercontext, strCameras)

                End Select

            Case "bookmark"

                Select Case values(3)
                    Case "createresult"
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handlebookmarkcreateresult(servercontext, id, result)

                    Case "deleteresult"

                        Dim result As String = CStr(values(4))
                        handlebookmarkdeleteresult(servercontext, result)

                End Select
            Case "backuptask"
                Select Case values(3)
                    Case "create"
                        Dim intBackupTaskID As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim szBackupTaskName As String = CStr(values(5))
                        Dim szBackupTaskLocation As String = CStr(values(6))
                        ' Despite the int and dtm prefixes, the media store id and start date
                        ' are passed on as unconverted strings.
                        Dim intBackupTaskMediaStoreID As String = CStr(values(7))
                        Dim dtmBackupTaskStartDate As String = CStr(values(8))
                        Dim ing24HoursPeriod As Integer = solrenor.cConvert.ToInteger(values(9))
                        ' Indexes 4 through 15 are all required for create, with no optional
                        ' trailing fields.
                        Dim dtmBackupAutoStop As Date = solrenor.cConvert.ToDate(values(ADAPTIVESPACER))
                        Dim intBackupStopMedia As Integer = solrenor.cConvert.ToInteger(values(11))
                        ' In create, index 12 is converted as a Date, whereas the update
                        ' message carries an Integer at index 13 for bookmarks.
                        Dim bookmarks As Date = solrenor.cConvert.ToDate(values(12))
                        Dim intBackupEvents As Integer = solrenor.cConvert.ToInteger(values(13))
                        Dim intBackupMotion As Integer = solrenor.cConvert.ToInteger(values(14))
                        Dim intBackupAlarm As Integer = solrenor.cConvert.ToInteger(values(15))
                        handlebackuptaskcreate(servercontext, intBackupTaskID, szBackupTaskName, szBackupTaskLocation, intBackupTaskMediaStoreID, dtmBackupTaskStartDate, ing24HoursPeriod, dtmBackupAutoStop, intBackupStopMedia, bookmarks, intBackupEvents, intBackupMotion, intBackupAlarm)
                    Case "createresult"
                        Dim szResult As String = CStr(values(4))
                        handlebackuptaskcreateresult(servercontext, szResult)
                    ' The update layout differs from create. Index 12 is the last backup date,
                    ' index 13 is bookmarks as an Integer, and there is no alarm field. The
                    ' two cases cannot share one parser.
                    Case "update"
                        Dim intBackupTaskID As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim szBackupTaskName As String = CStr(values(5))
                        Dim szBackupTaskLocation As String = CStr(values(6))
                        Dim intBackupTaskMediaStoreID As String = CStr(values(7))
                        Dim dtmBackupTaskStartDate As String = CStr(values(8))
                        Dim ing24HoursPeriod As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim dtmBackupAutoStop As Date = solrenor.cConvert.ToDate(values(ADAPTIVESPACER))
                        Dim intBackupStopMedia As Integer = solrenor.cConvert.ToInteger(values(11))
                        Dim lastbackup As Date = solrenor.cConvert.ToDate(values(12))
                        Dim bookmarks As Integer = solrenor.cConvert.ToInteger(values(13))
                        Dim intBackupEvents As Integer = solrenor.cConvert.ToInteger(values(14))
                        Dim intBackupMotion As Integer = solrenor.cConvert.ToInteger(values(15))
                        handlebackuptaskupdate(servercontext, intBackupTaskID, szBackupTaskName, szBackupTaskLocation, intBackupTaskMediaStoreID, dtmBackupTaskStartDate, ing24HoursPeriod, dtmBackupAutoStop, intBackupStopMedia, lastbackup, bookmarks, intBackupEvents, intBackupMotion)

                    Case "updateresult"
                        Dim result As String = CStr(values(4))
                        handlebackuptaskupdateresult(servercontext, result)

                    Case "remove"
                        Dim intBackupTaskID As Integer = solrenor.cConvert.ToInteger(values(4))
                        handlebackuptaskremove(servercontext, intBackupTaskID)

                    Case "removeresult"
                        Dim result As String = CStr(values(4))
                        handlebackuptaskremoveresult(servercontext, result)

                End Select


            ' values(3) is a context number here, not an action. There is no inner Select, so
            ' every timezone message reaches the handler.
            Case "timezone"

                Dim ctx As Integer
                ctx = solrenor.cConvert.ToInteger(values(3))
                Dim gmtdatetime As String = values(4)
                handletimezone(servercontext, ctx, gmtdatetime)

        End Select

    End Sub

End Class
