' Dispatches text commands from a solrenor.cCommander to this form's handle* methods, one method
' per command. Each message arrives already split into a string array. values(2) picks the command
' group, and values(3) picks the action; for ipfilter, media, cluster server and policy user, a
' further keyword sits at values(4). The fields after the keywords are converted to typed locals
' and passed to the handler in the order they are read. Required fields are indexed directly,
' while optional trailing fields are read only when UBound shows they are present and otherwise
' keep fixed defaults. Nothing is dispatched unless the sender reports ServerConnected, and a
' group or action with no matching Case is dropped with no effect.
Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region " solrenor.cCommander Command Handler "

    ''' <summary>
    ''' Single entry point for every command group in this class. values(0) and values(1) are never
    ''' read here, so the keyword layout begins at values(2), and each Case indexes only the
    ''' positions its own message format defines. A missing required field raises
    ''' IndexOutOfRangeException on the array access before the handler is called, so a short
    ''' message never reaches a handler with some of its fields unread. Fields are converted in the
    ''' order they are declared, so a conversion that fails early in a Case stops the later
    ''' conversions and the handler call.
    ''' </summary>
    Private Sub maincommandhandler2(ByVal sender As solrenor.cCommander, ByVal values As String(), ByVal clientcontext As Short, ByVal servercontext As Short)
        ' This check runs before values is touched. While the server is not connected, the method
        ' returns without converting anything or calling a handler, and the message is neither
        ' stored nor replayed here.
        If Not sender.ServerConnected Then
            Return
        End If

        ' Matching is on the exact keyword string. A group name with no Case here falls through to
        ' End Select and the whole message is ignored without an error.
        Select Case values(2)

            '##########################################################################################################
            ' dataset commands
            '##########################################################################################################
            Case "dataset"

                ' The dataset group handles only "get", and under it only "administrator". Any
                ' other sub-keyword at values(3) or values(4) reaches End Select with no effect.
                Select Case values(3)

                    ' dataset get administrator <administratorxml> <returnid>
                    Case "get"

                        ' This is a third keyword level, so the administrator payload starts at
                        ' values(5), one place later than in most other groups.
                        Select Case values(4)

                            Case "administrator"

                                ' The administrator data is handed over as one unparsed string, so
                                ' whatever structure it has is left to the handler.
                                Dim administratorxml As String = values(5)
                                ' values(6) is read here, so a message that ends at administratorxml
                                ' throws before the handler runs.
                                Dim returnid As String = values(6)

                                handledatasetgetadministrator(administratorxml)

                        End Select

                End Select

                '##########################################################################################################
                ' user commands
                '##########################################################################################################
            Case "user"

                ' Plain actions and their ...result replies are both routed through this Select,
                ' and each reads its own fields from values(4) onward.
                Select Case values(3)

                    ' user login <username> <major> <minor> <clientnetworkaddress> <clientcomputer> <clientarchitecture> <clientuser>
                    ' [<clientmemory>] [<clientprocessors>] [<clientprocessortype>] [<clientprocessorspeed>] [<clientos>] [<clientosversion>]
                    ' [<clientosmajor>] [<clientosminor>] [<clientostype>] [<clientoscpulevel>] [<clientoscpucount>]
                    ' [<clientosmemorypageavailable>] [<clientosmemoryphysicalavailable>] [<clientremote>]
                    Case "login"

                        ' The seven fields from values(4) to values(10) are required, so a login
                        ' message needs a UBound of at least 10. A shorter message throws on the
                        ' first missing index before handleuserlogin runs.
                        Dim username As String = values(4)
                        ' major and minor go through cConvert.ToInteger, while the network
                        ' address, computer, architecture and user that follow stay as raw
                        ' strings.
                        Dim major As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim minor As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim clientnetworkaddress As String = values(7)
                        Dim clientcomputer As String = values(8)
                        Dim clientarchitecture As String = values(9)
                        Dim clientuser As String = values(10)
                        ' These are the values used when the optional tail is cut short. Numeric
                        ' fields start at 0, text fields at an empty string and clientremote at
                        ' False, with the one exception noted for the cpu count below.
                        Dim clientmemory As Integer = 0
                        Dim clientprocessors As Integer = 0
                        Dim clientprocessortype As String = ""
                        Dim clientprocessorspeed As String = ""
                        Dim clientos As String = ""
                        Dim clientosversion As String = ""
                        Dim clientosmajor As Integer = 0
                        Dim clientosminor As Integer = 0
                        ' clientostype is the only Long in the login and is read with ToLong, so
                        ' it can carry values beyond the Integer range that the other numeric
                        ' login fields are limited to.
                        Dim clientostype As Long = 0
                        Dim clientoscpulevel As String = ""
                        ' This is the only numeric default in the login that is not 0. A login
                        ' that stops before values(21) reports 4 to the handler, whatever the real
                        ' count is.
                        Dim clientoscpucount As Integer = 4
                        Dim clientosmemorypageavailable As Integer = 0
                        Dim clientosmemoryphysicalavailable As Integer = 0
                        Dim clientremote As Boolean = False

                        ' Each optional field is tested against its own index, so the tail can
                        ' only be shortened from the end and a sender cannot skip a middle field.
                        ' For example, UBound 14 fills clientmemory, clientprocessors,
                        ' clientprocessortype and clientprocessorspeed, and leaves clientos and
                        ' everything after it at their defaults.
                        If UBound(values) >= 11 Then clientmemory = solrenor.cConvert.ToInteger(values(11))
                        If UBound(values) >= 12 Then clientprocessors = solrenor.cConvert.ToInteger(values(12))
                        If UBound(values) >= 13 Then clientprocessortype = values(13)
                        If UBound(values) >= 14 Then clientprocessorspeed = values(14)
                        If UBound(values) >= 15 Then clientos = values(15)
                        If UBound(values) >= 16 Then clientosversion = values(16)
                        If UBound(values) >= 17 Then clientosmajor = solrenor.cConvert.ToInteger(values(17))
                        If UBound(values) >= 18 Then clientosminor = solrenor.cConvert.ToInteger(values(18))
                        If UBound(values) >= 19 Then clientostype = solrenor.cConvert.ToLong(values(19))
                        If UBound(values) >= 20 Then clientoscpulevel = values(20)
                        ' When values(21) is present, whatever ToInteger returns for it replaces
                        ' the default 4, so a sender cannot keep the default while also sending
                        ' fields after it.
                        If UBound(values) >= 21 Then clientoscpucount = solrenor.cConvert.ToInteger(values(21))
                        If UBound(values) >= 22 Then clientosmemorypageavailable = solrenor.cConvert.ToInteger(values(22))
                        If UBound(values) >= 23 Then clientosmemoryphysicalavailable = solrenor.cConvert.ToInteger(values(23))
                        ' values(24) is the last position read. Any further elements in a longer
                        ' message are ignored by this Case.
                        If UBound(values) >= 24 Then clientremote = solrenor.cConvert.ToBool(values(24))

                        ' All 21 values reach the handler in declaration order: seven required
                        ' ones followed by fourteen that fall back to their defaults when the
                        ' message left them out.
                        handleuserlogin(username, major, minor, clientnetworkaddress, clientcomputer, clientarchitecture, clientuser, clientmemory, clientprocessors, clientprocessortype, clientprocessorspeed, clientos, clientosversion, clientosmajor, clientosminor, clientostype, clientoscpulevel, clientoscpucount, clientosmemorypageavailable, clientosmemoryphysicalavailable, clientremote)

                        'user add <id> <internalid> <username> <password> <group> <videowall> <groupid> <permission> <ptzpriority>
                        'userresult add <result> [<id>]
                    Case "add"

                        ' user add has no optional fields. All nine fields from values(4) to
                        ' values(12) are required, which needs a UBound of 12 or more.
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim internalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim username As String = values(6)
                        Dim password As String = values(7)
                        Dim group As String = values(8)
                        Dim videowall As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim permission As String = values(11)
                        Dim ptzpriority As Integer = solrenor.cConvert.ToInteger(values(12))

                        handleuseradd(id, internalid, username, password, group, videowall, groupid, permission, ptzpriority)

                        'user addgroup <id> <internalid> <name> <group>
                        'userresult addgroup <result> [<id>]
                    Case "addgroup"

                        ' addgroup reuses the id and internalid layout of add at values(4) and
                        ' values(5), followed by the name and group strings.
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim internalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim name As String = values(6)
                        Dim group As String = values(7)

                        handleuseraddgroup(id, internalid, name, group)

                    ' Only values(4) is read, so any id that follows the result in the message is
                    ' not passed on.
                    Case "addresult"

                        Dim result As String = values(4)

                        handleuseraddresult(result)

                    Case "addgroupresult"

                        Dim result As String = values(4)

                        handleuseraddgroupresult(result)

                        ' user remove <userid>
                    Case "remove"

                        ' remove carries just the user id. No internal id accompanies it, unlike
                        ' rights, adminsection or logoff.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleuserremove(userid)

                        ' user removegroup <groupid>
                    Case "removegroup"

                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleuserremovegroup(groupid)

                        ' userresult removeresult <result>
                    Case "removeresult"

                        ' Like the other single-field replies in this group, only values(4) is
                        ' read, as an unparsed string.
                        Dim result As String = values(4)

                        handleuserremoveresult(result)

                        ' userresult removegroupresult <result>
                    Case "removegroupresult"

                        Dim result As String = values(4)

                        handleuserremovegroupresult(result)

                        ' user resetpasswordresult <result>
                    Case "resetpasswordresult"

                        Dim result As String = values(4)

                        handleuserresetpasswordresult(result)

                        ' userresult updatepasswordresult <userid> <result>
                    Case "updatepasswordresult"

                        ' This reply puts the user id first at values(4) and the result second at
                        ' values(5), rather than sending the result alone.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleuserupdatepasswordresult(userid, result)

                        'user profile <userid> <serverids> <profile>
                        ' user profileresult <userid> <result>
                    Case "profile"

                        ' serverids stays a single string at values(5). Whatever list format it
                        ' uses is split by the handler, not here.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim serverids As String = values(5)
                        Dim profile As String = values(6)

                        handleuserprofile(userid, serverids, profile)

                    Case "profileresult"

                        ' This uses the same userid-then-result layout as updatepasswordresult.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleuserprofileresult(userid, result)

                        ' user rights <userid> <userinternalid> <permission> <ptzpriority> [<recordlimit>]
                    Case "rights"

                        ' rights requires four fields, values(4) to values(7), and the user id and
                        ' internal id are both converted to Integer.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim permission As String = values(6)
                        Dim ptzpriority As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim recordlimit As Integer = 0
                        ' The last field is optional. It stays 0 when the message ends at
                        ' ptzpriority (UBound 7).
                        If UBound(values) >= 8 Then recordlimit = solrenor.cConvert.ToInteger(values(8))

                        handleuserrights(userid, userinternalid, permission, ptzpriority, recordlimit)

                        ' user rightsgroup <groupid> <groupinternalid> <permission> <ptzpriority> [<recordlimit>]
                    Case "rightsgroup"

                        ' rightsgroup mirrors rights field for field, with the group id and group
                        ' internal id in place of the user ones. It has the same optional
                        ' recordlimit at values(8), which defaults to 0.
                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim groupinternalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim permission As String = values(6)
                        Dim ptzpriority As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim recordlimit As Integer = 0
                        If UBound(values) >= 8 Then recordlimit = solrenor.cConvert.ToInteger(values(8))

                        handleuserrightsgroup(groupid, groupinternalid, permission, ptzpriority, recordlimit)

                        ' user rightsresult <userid> <result>
                    Case "rightsresult"

                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleuserrightsresult(userid, result)

                        ' user rightsgroupresult <userid> <result>
                    Case "rightsgroupresult"

                        ' As in rightsresult, the first field is read into a variable named userid
                        ' and passed on unchanged, followed by the result string.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleuserrightsgroupresult(userid, result)

                        '  user describegroup <groupid> <description>
                    Case "describegroup"

                        ' The description is passed as the raw values(5) string, so text in the
                        ' description element reaches the handler as it was split.
                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim description As String = values(5)

                        handleuserdescribegroup(groupid, description)

                        ' user describegroupresult <groupid> <result>
                    Case "describegroupresult"

                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleuserdescribegroupresult(groupid, result)

                        'user adminsection <userid> <userinternalid> <adminsection>
                        'user adminsectionresult <userid> <result>
                    Case "adminsection"

                        ' The section value is read as a string at values(6), after the user id
                        ' and internal id.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim adminsection As String = values(6)

                        handleuseradminsection(userid, userinternalid, adminsection)

                    Case "adminsectionresult"

                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleuseradminsectionresult(userid, result)

                        ' user updategroup <userid> <userinternalid> <staticgroupid> <dynamicgroupids> <dynamicgroupschedule>
                        ' user updategroupresult <userid> <result>
                    Case "updategroup"

                        ' updategroup needs five fields through values(8). staticgroupid is
                        ' converted to Integer, while dynamicgroupids and dynamicgroupschedule
                        ' stay raw strings for the handler to interpret.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim staticgroupid As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim dynamicgroupids As String = values(7)
                        Dim dynamicgroupschedule As String = values(8)

                        handleuserupdategroup(userid, userinternalid, staticgroupid, dynamicgroupids, dynamicgroupschedule)

                    Case "updategroupresult"

                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleuserupdategroupresult(userid, result)

                        ' user dynamicgroup <groupid> <userid> <userinternalid>
                    Case "dynamicgroup"

                        ' dynamicgroup puts the group id first, then the user id and internal id,
                        ' which is the reverse of the user-first order used by updategroup.
                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(6))

                        handleuserdynamicgroup(groupid, userid, userinternalid)

                        ' user logoff <userid> <userinternalid>
                    Case "logoff"

                        ' Both ids are required, so a logoff that carries only the user id throws
                        ' on values(5).
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(5))

                        handleuserlogoff(userid, userinternalid)

                        ' user logstats <logdata>
                    Case "logstats"

                        ' The whole log payload is one element at values(4).
                        Dim logdata As String = values(4)

                        handleuserlogstats(logdata)

                        ' user message <userid> <username> <target> <id> <internalid> <group> <level> <text>
                    Case "message"

                        ' message needs eight fields, values(4) through values(11), and the free
                        ' text must sit in the last element.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim username As String = values(5)
                        ' Unlike the other numeric fields, target goes through CInt applied to the
                        ' result of cConvert.ToString rather than through cConvert.ToInteger, so
                        ' CInt's conversion rules apply to it.
                        Dim target As Integer = CInt(solrenor.cConvert.ToString(values(6)))
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim internalid As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim group As String = values(9)
                        Dim level As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim text As String = values(11)

                        ' clientcontext, this method's third parameter, is passed first, ahead of
                        ' the parsed fields. This is the only handler in the method that receives
                        ' it.
                        handleusermessage(clientcontext, userid, username, target, id, internalid, group, level, text)

                End Select

                '##########################################################################################################
                ' system commands
                '##########################################################################################################
            Case "system"

                ' The system group has four actions. freelock reads no fields at all, so it is
                ' dispatched even when the message ends at values(3).
                Select Case values(3)

                    ' system lockresult <error>
                    Case "lockresult"

                        Dim result As String = values(4)

                        handlesystemlockresult(result)

                        ' system license <customernumber> <name> <data1> <data2>
                        ' system licenseresult <error>
                        ' system freelock
                    Case "license"

                        ' customernumber is kept as a string and not converted, so leading zeros
                        ' or non-digit characters pass through unchanged.
                        Dim customernumber As String = values(4)
                        Dim name As String = values(5)
                        Dim data1 As String = values(6)
                        Dim data2 As String = values(7)

                        handlesystemlicense(customernumber, name, data1, data2)

                    Case "licenseresult"

                        ' The reply text is read from values(4) and passed to the handler as
                        ' message.
                        Dim message As String = values(4)

                        handlesystemlicenseresult(message)

                    Case "freelock"

                        handlesystemfreelock()

                End Select

                '##########################################################################################################
                ' device commands
                '##########################################################################################################
            Case "device"

                ' Only removebatch and its result reply are handled in the device group.
                Select Case values(3)

                        ' device removebatch <serverid> <deviceids>
                        ' device removebatchresult <serverid> <deviceids> <result>
                    Case "removebatch"

                        ' serverid goes through ToShort, so it must fit in -32768 to 32767. The
                        ' deviceids list itself stays a raw string for the handler.
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim deviceids As String = values(5)

                        handleadmindeviceremovebatch(serverid, deviceids)

                    Case "removebatchresult"

                        ' The result carries the serverid and deviceids in the same positions as
                        ' removebatch, with the result string added at values(6).
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim deviceids As String = values(5)
                        Dim result As String = values(6)

                        handleadmindeviceremovebatchresult(serverid, deviceids, result)

                End Select

                ' ##########################################################################################################
                ' eventdevice commands
                ' ##########################################################################################################
            Case "eventdevice"

                ' The ptz, output, mail and url actions share a common prefix of eventsourceid,
                ' serverid and deviceid at values(4) to values(6), with action-specific fields after
                ' it.
                Select Case values(3)

                    ' remove is the only eventdevice action that carries just the event source id.
                    Case "remove"

                        ' eventdevice remove <eventsourceid>
                        Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventdeviceremove(eventsourceid)

                    Case "ptz"

                        ' eventdevice ptz <eventsourceid> <serverid> <deviceid> <presetid>
                        Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' serverid and deviceid go through ToShort in every action that shares the
                        ' prefix, so they are limited to the Short range.
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                        ' presetid uses ToInteger, so it has a wider range than the Short server
                        ' and device ids before it.
                        Dim presetid As Integer = solrenor.cConvert.ToInteger(values(7))

                        handleeventdeviceptz(eventsourceid, serverid, deviceid, presetid)

                    Case "output"

                        ' eventdevice output <eventsourceid> <serverid> <deviceid> <output> <pulse1> <pulse2> <objectid> <elementid>
                        Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                        ' output is read as a Short, while the two pulse values and the object and
                        ' element ids are Integers. The message must reach values(11).
                        Dim output As Short = solrenor.cConvert.ToShort(values(7))
                        Dim pulse1 As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim pulse2 As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim elementid As Integer = solrenor.cConvert.ToInteger(values(11))

                        handleeventdeviceoutput(eventsourceid, serverid, deviceid, output, pulse1, pulse2, objectid, elementid)

                    Case "mail"

                        ' eventdevice mail <eventsourceid> <serverid> <deviceid> <addressto> <snapshotnumber> <snapshotdelay> <smtpserver> <addressfrom> <username> <password>
                        Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                        Dim addressto As String = values(7)
                        ' The snapshot count and delay are Shorts, while the mail addresses, SMTP
                        ' server and credentials stay raw strings. All ten fields are required, so
                        ' the UBound must be at least 13.
                        Dim snapshotnumber As Short = solrenor.cConvert.ToShort(values(8))
                        Dim snapshotdelay As Short = solrenor.cConvert.ToShort(values(9))
                        Dim smtpserver As String = values(10)
                        Dim addressfrom As String = values(11)
                        Dim username As String = values(12)
                        Dim password As String = values(13)

                        handleeventdevicemail(eventsourceid, serverid, deviceid, addressto, snapshotnumber, snapshotdelay, smtpserver, addressfrom, username, password)

                    Case "url"

                        ' eventdevice url <eventsourceid> <serverid> <deviceid> <url0> <url1> <url2> <url3> <url4> <url5> <url6> <url7> <url8> <url9>
                        Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                        ' Exactly ten URL slots, values(7) to values(16), are read by position. An
                        ' empty slot still needs its own element so the later URLs keep their
                        ' places.
                        Dim url0 As String = values(7)
                        Dim url1 As String = values(8)
                        Dim url2 As String = values(9)
                        Dim url3 As String = values(10)
                        Dim url4 As String = values(11)
                        Dim url5 As String = values(12)
                        Dim url6 As String = values(13)
                        Dim url7 As String = values(14)
                        Dim url8 As String = values(15)
                        Dim url9 As String = values(16)

                        handleeventdeviceurl(eventsourceid, serverid, deviceid, url0, url1, url2, url3, url4, url5, url6, url7, url8, url9)

                    Case "add"

                        'eventdevice add <eventsourceid> <servers> <devices> <alarmviews> <recordviews>
                        Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim servers As String = values(5)
                        ' add does not share the ptz, output, mail and url prefix. Its fields after
                        ' eventsourceid are passed on as raw strings.
                        Dim devices As String = values(6)
                        Dim alarmviews As String = values(7)
                        Dim recordviews As String = values(8)

                        handleeventdeviceadd(eventsourceid, servers, devices, alarmviews, recordviews)

                    ' context is kept as a string here, while close and closeresult in the eventex
                    ' group convert their context to Integer.
                    Case "updateresult"

                        'eventdevice updateresult <context> <id> <result>
                        Dim context As String = values(4)
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)

                        handleeventdeviceupdateresult(context, id, result)

                End Select

                ' ##########################################################################################################
                ' event commands
                ' ##########################################################################################################
            Case "event"

                ' event <eventsourceid> <time> <significancy> <usermessage> <duration> <resettime> <name1> <name2> <data> <eventid> [<extendedhandling>]
                Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(3))

                ' Unlike every other group, "event" has no subcommand keyword. values(3) is
                ' already the eventsourceid read above, so each field sits one position earlier
                ' than in "eventex event".
                Dim time As Date = solrenor.cConvert.ToDate(values(4))
                ' significancy, duration and resettime are converted to Integer, while
                ' usermessage, the two names, data and eventid stay strings.
                Dim significancy As Integer = solrenor.cConvert.ToInteger(values(5))
                Dim usermessage As String = values(6)
                Dim duration As Integer = solrenor.cConvert.ToInteger(values(7))
                Dim resettime As Integer = solrenor.cConvert.ToInteger(values(8))
                Dim name1 As String = values(9)
                Dim name2 As String = values(10)
                Dim data As String = values(11)
                ' eventid is read as a string here and in every eventex action, never converted to
                ' a number.
                Dim eventid As String = values(12)
                Dim extendedhandling As Integer = 0

                ' extendedhandling is optional and defaults to 0 when the message ends at the
                ' eventid field (UBound 12).
                If UBound(values) >= 13 Then extendedhandling = solrenor.cConvert.ToInteger(values(13))

                ' The plain event goes to handleadminevent and not to handleeventexevent, so the
                ' two forms reach different handlers even though they share fields.
                handleadminevent(eventsourceid, time, significancy, usermessage, duration, resettime, name1, name2, data, eventid, extendedhandling)

                ' ##########################################################################################################
                ' eventex commands
                ' ##########################################################################################################
            Case "eventex"

                Select Case values(3)

                    ' The fields match the plain "event" message but are shifted one place right
                    ' by the "event" keyword, so eventsourceid is values(4) and eventid is
                    ' values(13). There is no optional extendedhandling in this form.
                    Case "event"

                        ' eventex event <eventsourceid> <time> <significancy> <usermessage> <duration> <resettime> <name1> <name2> <data> <eventid>
                        Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim time As Date = solrenor.cConvert.ToDate(values(5))
                        Dim significancy As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim usermessage As String = values(7)
                        Dim duration As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim resettime As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim name1 As String = values(10)
                        Dim name2 As String = values(11)
                        Dim data As String = values(12)
                        Dim eventid As String = values(13)

                        ' Every field up to values(13) is required here. A message that stops at
                        ' values(12) throws instead of falling back to a default.
                        handleeventexevent(eventsourceid, time, significancy, usermessage, duration, resettime, name1, name2, data, eventid)

                    ' eventall carries nothing beyond its keyword.
                    Case "eventall"

                        ' eventex eventall

                        handleeventexeventall()

                    Case "close"

                        ' eventex close <eventid> <userid> <userinternalid> <comment> <context>
                        Dim eventid As String = values(4)
                        ' close needs five fields through values(8). The comment at values(7) is a
                        ' free string, and context is converted to Integer.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim comment As String = values(7)
                        Dim context As Integer = solrenor.cConvert.ToInteger(values(8))

                        handleeventexclose(eventid, userid, userinternalid, comment, context)

                    Case "closeresult"

                        ' eventex closeresult <eventid> <context> <result>
                        Dim eventid As String = values(4)
                        ' closeresult repeats the eventid and Integer context in the order close
                        ' reads them, with the result added at values(6).
                        Dim context As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)

                        handleeventexcloseresult(eventid, context, result)

                    Case "load"

                        ' eventex load <sessionid> <firststamp> <laststamp> <readdata>
                        Dim sessionid As Long = solrenor.cConvert.ToLong(values(4))
                        ' sessionid and both stamps are Longs read with ToLong, and readdata is
                        ' the payload string that follows them.
                        Dim firststamp As Long = solrenor.cConvert.ToLong(values(5))
                        Dim laststamp As Long = solrenor.cConvert.ToLong(values(6))
                        Dim readdata As String = values(7)

                        handleeventexload(sessionid, firststamp, laststamp, readdata)

                    Case "addcomment"

                        ' eventex addcomment <sessionid> <eventid> <userid> <userinternalid> <comment>
                        Dim sessionid As Long = solrenor.cConvert.ToLong(values(4))
                        ' addcomment starts with the Long sessionid, as load does, and only then
                        ' gives the eventid, so its eventid sits at values(5) rather than
                        ' values(4).
                        Dim eventid As String = values(5)
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim comment As String = values(8)

                        handleeventexaddcomment(sessionid, eventid, userid, userinternalid, comment)

                End Select

                ' ##########################################################################################################
                ' server commands
                ' ##########################################################################################################
            Case "server"

                Select Case values(3)

                    Case "add"

                        ' server add <id> <name> <lanaddress> <wanaddress> <devices> <availableoffline> <replicatedata1>
                        Dim id As Short = solrenor.cConvert.ToShort(values(4))
                        ' server add reads its id with ToShort, while server update reads the same
                        ' position with ToInteger, so the two handlers receive different types for
                        ' it.
                        Dim name As String = values(5)
                        Dim lanaddress As String = values(6)
                        Dim wanaddress As String = values(7)
                        ' devices, availableoffline and replicatedata1 are Integers, and the
                        ' message must reach values(10).
                        Dim devices As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim availableoffline As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim replicatedata1 As Integer = solrenor.cConvert.ToInteger(values(10))

                        handleserveradd(id, name, lanaddress, wanaddress, devices, availableoffline, replicatedata1)

                    Case "addresult"

                        ' server addresult <serverid> <result>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim result As String = values(5)

                        handleserveraddresult(serverid, result)

                    Case "remove"

                        ' server remove <serverid>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))

                        handleserverremove(serverid)

                    Case "removeresult"

                        ' server removeresult <serverid> <result>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim result As String = values(5)

                        handleserverremoveresult(serverid, result)

                    Case "update"

                        ' server update <id> <name> <lanaddress> <wanaddress> <devices> <availableoffline> <replicatedata1>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' Apart from the Integer id, update uses the same seven-field layout as
                        ' add.
                        Dim name As String = values(5)
                        Dim lanaddress As String = values(6)
                        Dim wanaddress As String = values(7)
                        Dim devices As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim availableoffline As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim replicatedata1 As Integer = solrenor.cConvert.ToInteger(values(10))

                        handleserverupdate(id, name, lanaddress, wanaddress, devices, availableoffline, replicatedata1)

                    Case "updateresult"

                        ' server updateresult <serverid> <result>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim result As String = values(5)

                        handleserverupdateresult(serverid, result)

                End Select

                ' ##########################################################################################################
                ' views commands
                ' ##########################################################################################################
            Case "views"

                Select Case values(3)

                        'views add <viewid> <name> <mode> <presets> <groupid> <viewdata> [<dynamic>]
                        'views addresult <result>
                    Case "add"

                        ' viewid, mode, presets and groupid are converted to Integer, while
                        ' viewdata stays one string passed through unparsed.
                        Dim viewid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim mode As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim presets As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim viewdata As String = values(9)

                        Dim dynamic As Integer = 0
                        ' dynamic defaults to 0 when the message ends at the viewdata field
                        ' (ten elements).
                        If UBound(values) >= 10 Then dynamic = solrenor.cConvert.ToInteger(values(10))

                        handleviewsadd(viewid, name, mode, presets, groupid, viewdata, dynamic)

                    Case "addresult"

                        Dim result As String = values(4)

                        handleviewsaddresult(result)

                        'views remove <viewid>
                        'views removeresult <result>
                    Case "remove"

                        ' remove identifies the view by its Integer id alone.
                        Dim viewid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleviewsremove(viewid)

                    Case "removeresult"

                        Dim result As String = values(4)

                        handleviewsremoveresult(result)

                        'views addgroup <groupid> <groupname>
                        'views addgroupresult <result>
                    Case "addgroup"

                        ' addgroup takes the group id and its name, and the result reply reads
                        ' just values(4).
                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim groupname As String = values(5)

                        handleviewsaddgroup(groupid, groupname)

                    Case "addgroupresult"

                        Dim result As String = values(4)

                        handleviewsaddgroupresult(result)

                        'views removegroup <groupid>
                        'views removegroupresult <result>
                    Case "removegroup"

                        Dim groupid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleviewsremovegroup(groupid)

                    Case "removegroupresult"

                        Dim result As String = values(4)

                        handleviewsremovegroupresult(result)

                End Select

                '##########################################################################################################
                ' deviceeventsource commands
                '##########################################################################################################
            Case "deviceeventsource"

                Select Case values(3)

                        'deviceeventsource add <id> <eventcode> <eventdescription>
                        'deviceeventsource addresult <result>
                    Case "add"

                        ' eventcode is left as a string and not converted, so it reaches the
                        ' handler in whatever form the sender used.
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim eventcode As String = values(5)
                        Dim eventdescription As String = values(6)

                        handledeviceeventsourceadd(id, eventcode, eventdescription)

                    Case "addresult"

                        Dim result As String = values(4)

                        handledeviceeventsourceaddresult(result)

                        'deviceeventsource remove <id>
                        'deviceeventsource removeresult <result>
                    Case "remove"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))

                        handledeviceeventsourceremove(id)

                    Case "removeresult"

                        Dim result As String = values(4)

                        handledeviceeventsourceremoveresult(result)

                End Select

                ' ##########################################################################################################
                ' eventchannel commands
                ' ##########################################################################################################
            Case "eventchannel"

                ' Each open action here has a matching close action, and each of these has a
                ' ...result reply that reads only values(4).
                Select Case values(3)

                    Case "opensnmp"

                        'eventchannel opensnmp <id>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventchannelopensnmp(id)

                    Case "opensnmpresult"

                        'eventchannel opensnmpresult <result>
                        Dim result As String = values(4)

                        handleeventchannelopensnmpresult(result)

                    Case "closesnmp"

                        'eventchannel closesnmp <id>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventchannelclosesnmp(id)

                    Case "closesnmpresult"

                        'eventchannel closesnmpresult <result>
                        Dim result As String = values(4)

                        handleeventchannelclosesnmpresult(result)

                    Case "opennetwork"

                        'eventchannel opennetwork <id> <codepage>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' opennetwork adds a codepage after the id. openserial has the codepage at
                        ' the same position and then four line settings.
                        Dim codepage As Integer = solrenor.cConvert.ToInteger(values(5))

                        handleeventchannelopennetwork(id, codepage)

                    Case "opennetworkresult"

                        'eventchannel opennetworkresult <result>
                        Dim result As String = values(4)

                        handleeventchannelopennetworkresult(result)

                    Case "closenetwork"

                        'eventchannel closenetwork <id>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventchannelclosenetwork(id)

                    Case "closenetworkresult"

                        'eventchannel closenetworkresult <result> 
                        Dim result As String = values(4)

                        handleeventchannelclosenetworkresult(result)

                    Case "openserial"

                        'eventchannel openserial <id> <codepage> <baudrate> <parity> <databits> <stopbits>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim codepage As Integer = solrenor.cConvert.ToInteger(values(5))
                        ' baudrate and databits are Integers, while parity and stopbits stay
                        ' strings, so their text form reaches the handler as sent.
                        Dim baudrate As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim parity As String = values(7)
                        Dim databits As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim stopbits As String = values(9)

                        handleeventchannelopenserial(id, codepage, baudrate, parity, databits, stopbits)

                    Case "openserialresult"

                        'eventchannel openserialresult <result>
                        Dim result As String = values(4)

                        handleeventchannelopenserialresult(result)

                    Case "closeserial"

                        'eventchannel closeserial <id> 
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventchannelcloseserial(id)

                    Case "closeserialresult"

                        'eventchannel closeserialresult <result> 
                        Dim result As String = values(4)

                        handleeventchannelcloseserialresult(result)

                    Case "ipfilter"

                        ' ipfilter adds a third keyword at values(4), so every ipfilter field
                        ' starts at values(5), one place later than the other eventchannel
                        ' actions.
                        Select Case values(4)

                            Case "add"
                                '*************************************************************************
                                ' eventchannel ipfilter add <id> <ipaddress>

                                Dim id As Integer = solrenor.cConvert.ToInteger(values(5))
                                Dim ipaddress As String = values(6)

                                handleeventchannelipfilteradd(id, ipaddress)

                            Case "addresult"
                                '*************************************************************************
                                ' eventchannel ipfilter addresult <result>

                                Dim result As String = values(5)

                                handleeventchannelipfilteraddresult(result)

                            ' remove identifies the filter entry by ipaddress alone, with no id.
                            ' The address is read at values(5), where add has its id.
                            Case "remove"
                                '*************************************************************************
                                ' eventchannel ipfilter remove <ipaddress>

                                Dim ipaddress As String = values(5)

                                handleeventchannelipfilterremove(ipaddress)

                            Case "removeresult"
                                '*************************************************************************
                                ' eventchannel ipfilter removeresult <result>

                                Dim result As String = values(5)

                                handleeventchannelipfilterremoveresult(result)

                            ' removeall reads no fields beyond the three keywords.
                            Case "removeall"
                                '*************************************************************************
                                ' eventchannel ipfilter removeall

                                handleeventchannelipfilterremoveall()

                            Case "removeallresult"
                                '*************************************************************************
                                ' eventchannel ipfilter removeallresult <result>

                                Dim result As String = values(5)

                                handleeventchannelipfilterremoveallresult(result)

                        End Select

                End Select

                ' ##########################################################################################################
                ' object commands
                ' ##########################################################################################################
            Case "object"

                ' add and update share one seven-field layout through values(10). The matching
                ' results and remove use the object id alone or with a result.
                Select Case values(3)

                        'object add <id> <name> <snmptype> <snmpid> <address> <username> <password>
                        'object addresult <id> <result>
                    Case "add"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        ' snmptype is converted to Integer, while snmpid stays a string next to
                        ' it.
                        Dim snmptype As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim snmpid As String = values(7)
                        Dim address As String = values(8)
                        Dim username As String = values(9)
                        ' address and the credentials are passed on as raw strings, with no
                        ' conversion here.
                        Dim password As String = values(10)

                        handleobjectadd(id, name, snmptype, snmpid, address, username, password)

                    Case "addresult"

                        ' Each object result puts the object id before the result string.
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleobjectaddresult(id, result)

                        'object remove <id>
                        'object removeresult <id> <result>
                    Case "remove"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleobjectremove(id)

                    Case "removeresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleobjectremoveresult(id, result)

                        'object update <id> <name> <snmptype> <snmpid> <address> <username> <password>
                        'object updateresult <id> <result>
                    Case "update"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim snmptype As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim snmpid As String = values(7)
                        Dim address As String = values(8)
                        Dim username As String = values(9)
                        Dim password As String = values(10)

                        handleobjectupdate(id, name, snmptype, snmpid, address, username, password)

                    Case "updateresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handleobjectupdateresult(id, result)

                End Select

                ' ##########################################################################################################
                ' objectelement commands
                ' ##########################################################################################################
            Case "objectelement"

                Select Case values(3)

                    Case "add"

                        'objectelement add <objectid> <elementid> <name> <eventduration> <snmpclass> <snmpnumber> <dynamicsource> <dynamicname2> [<id>] [<extendedhandling>]
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim elementid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim name As String = values(6)
                        Dim eventduration As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim snmpclass As String = values(8)
                        ' snmpnumber and dynamicsource are Integers, while snmpclass and
                        ' dynamicname2 stay strings. In both add and update, the eight fields
                        ' through values(11) are required.
                        Dim snmpnumber As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim dynamicsource As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim dynamicname2 As String = values(11)
                        ' When the optional id is missing it falls back to elementid, whereas the
                        ' optional extendedhandling of "objectelement update" falls back to 0. Keep
                        ' the two defaults apart when changing either case.
                        Dim id As Integer = elementid
                        Dim extendedhandling As Integer = 0

                        ' In a message that ends at values(12) with 7 there, id becomes 7 and
                        ' extendedhandling stays 0. In a message that ends at values(11), id keeps
                        ' the elementid value.
                        If UBound(values) >= 12 Then id = solrenor.cConvert.ToInteger(values(12))
                        ' extendedhandling stays 0 unless the id is also sent, because it can only
                        ' appear after the id at values(12).
                        If UBound(values) >= 13 Then extendedhandling = solrenor.cConvert.ToInteger(values(13))

                        handleobjectelementadd(objectid, elementid, name, eventduration, snmpclass, snmpnumber, dynamicsource, dynamicname2, id, extendedhandling)

                    Case "addresult"

                        'objectelement addresult <objectid> <elementid> <result>
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' Every objectelement result reads the objectid and elementid pair before
                        ' the result, in the same order as the requests.
                        Dim elementid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)

                        handleobjectelementaddresult(objectid, elementid, result)

                    Case "remove"

                        'objectelement remove <objectid> <elementid>
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim elementid As Integer = solrenor.cConvert.ToInteger(values(5))

                        handleobjectelementremove(objectid, elementid)

                    Case "removeresult"

                        'objectelement removeresult <objectid> <elementid> <result>
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim elementid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)

                        handleobjectelementremoveresult(objectid, elementid, result)

                    Case "update"

                        'objectelement update <objectid> <elementid> <name> <eventduration> <snmpclass> <snmpnumber> <dynamicsource> <dynamicname2> [<extendedhandling>]
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim elementid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim name As String = values(6)
                        Dim eventduration As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim snmpclass As String = values(8)
                        Dim snmpnumber As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim dynamicsource As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim dynamicname2 As String = values(11)
                        ' Defaults to 0 when absent, not to elementid as the id in "objectelement add"
                        ' does.
                        Dim extendedhandling As Integer = 0

                        ' extendedhandling sits at values(12) here, one place earlier than in add,
                        ' because update has no id field in front of it.
                        If UBound(values) >= 12 Then extendedhandling = solrenor.cConvert.ToInteger(values(12))

                        handleobjectelementupdate(objectid, elementid, name, eventduration, snmpclass, snmpnumber, dynamicsource, dynamicname2, extendedhandling)

                    Case "updateresult"

                        'objectelement updateresult <objectid> <elementid> <result>
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim elementid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)

                        handleobjectelementupdateresult(objectid, elementid, result)

                End Select

                ' ##########################################################################################################
                ' system2 commands
                ' ##########################################################################################################
            Case "system2"

                Select Case values(3)

                    Case "set"

                        'system2 set <variable> <value>
                        Dim variable As String = values(4)
                        Dim value As String = values(5)

                        ' variable and value arrive as two raw strings and are passed on as they
                        ' are.
                        handlesystem2set(variable, value)

                    Case "setresult"

                        'system2 setresult <variable> <result>
                        Dim variable As String = values(4)
                        ' setresult sends the variable name before its result.
                        Dim result As String = values(5)

                        handlesystem2setresult(variable, result)

                End Select

                ' ##########################################################################################################
                ' systemlog commands
                ' ##########################################################################################################
            Case "systemlog"

                Select Case values(3)

                    Case "list"

                        'systemlog list <sessionid> <logdata>
                        Dim sessionid As Long = solrenor.cConvert.ToLong(values(4))
                        ' list reads a Long sessionid and then one logdata string.
                        Dim logdata As String = values(5)

                        handlesystemloglist(sessionid, logdata)

                    Case "item"

                        'systemlog item <timestamp> <userid> <userinternalid> <action> <actiondata>
                        Dim timestamp As Long = solrenor.cConvert.ToLong(values(4))
                        ' item starts with a Long timestamp read with ToLong. The user id and
                        ' internal id follow as Integers, and action and actiondata stay strings.
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim userinternalid As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim action As String = values(7)
                        Dim actiondata As String = values(8)

                        handlesystemlogitem(timestamp, userid, userinternalid, action, actiondata)

                End Select

                ' ##########################################################################################################
                ' videowall commands
                ' ##########################################################################################################
            Case "videowall"

                Select Case values(3)

                    Case "dimension"

                        'videowall dimension <columns> <rows>
                        Dim columns As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' columns comes before rows, so a swapped message would reach the handler
                        ' with the two dimensions exchanged.
                        Dim rows As Integer = solrenor.cConvert.ToInteger(values(5))

                        handlevideowalldimension(columns, rows)

                    Case "dimensionresult"

                        'videowall dimensionresult <error>
                        Dim result As String = values(4)

                        handlevideowalldimensionresult(result)

                    Case "video"

                        'videowall video <upsampling> <aspectratio> <framerate> <textdelay> <nomessage>
                        Dim upsampling As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' All five video settings are Integers, and all are required through
                        ' values(8).
                        Dim aspectratio As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim framerate As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim textdelay As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim nomessage As Integer = solrenor.cConvert.ToInteger(values(8))

                        handlevideowallvideo(upsampling, aspectratio, framerate, textdelay, nomessage)

                    Case "videoresult"

                        'videowall videoresult <error>
                        Dim result As String = values(4)

                        handlevideowallvideoresult(result)

                    Case "monitor"

                        'videowall monitor <monitor> <active> <userid> <usermonitor> <submode>
                        Dim monitor As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' monitor, active, userid, usermonitor and submode are all Integers, and
                        ' all are required through values(8).
                        Dim active As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim usermonitor As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim submode As Integer = solrenor.cConvert.ToInteger(values(8))

                        handlevideowallmonitor(monitor, active, userid, usermonitor, submode)

                    Case "monitorresult"

                        'videowall monitorresult <monitor> <error>
                        Dim monitor As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handlevideowallmonitorresult(monitor, result)

                    Case "media"

                        ' values(4) is the media action, so its fields start at values(5).
                        Select Case values(4)

                            Case "open"

                                'videowall media open <usermonitor> <submonitor> <serverid> <deviceid> <eventsourceid> [<mode>]
                                Dim usermonitor As Integer = solrenor.cConvert.ToInteger(values(5))
                                ' usermonitor and submonitor at values(5) and values(6) use the
                                ' same positions in open and close.
                                Dim submonitor As Integer = solrenor.cConvert.ToInteger(values(6))
                                ' In media open, serverid and deviceid are converted with ToShort.
                                Dim serverid As Short = solrenor.cConvert.ToShort(values(7))
                                Dim deviceid As Short = solrenor.cConvert.ToShort(values(8))
                                Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(9))
                                Dim mode As Integer = 0

                                ' mode defaults to 0 when the open message ends at the
                                ' eventsourceid field.
                                If UBound(values) >= 10 Then mode = solrenor.cConvert.ToInteger(values(10))

                                handlevideowallmediaopen(usermonitor, submonitor, serverid, deviceid, eventsourceid, mode)

                            Case "close"

                                'videowall media close <usermonitor> <submonitor> 
                                Dim usermonitor As Integer = solrenor.cConvert.ToInteger(values(5))
                                ' close reads no serverid or deviceid, only the monitor pair.
                                Dim submonitor As Integer = solrenor.cConvert.ToInteger(values(6))

                                handlevideowallmediaclose(usermonitor, submonitor)

                            Case "refresh"

                                'videowall media refresh <viewdata> [<version>]
                                Dim viewdata As String = values(5)
                                ' refresh is the only media action that carries no monitor
                                ' numbers.
                                Dim version As Integer = 0

                                ' version defaults to 0 when only the serialized viewdata is
                                ' sent. That data string is passed on without being parsed
                                ' here.
                                If UBound(values) >= 6 Then version = solrenor.cConvert.ToInteger(values(6))

                                handlevideowallmediarefresh(viewdata, version)

                        End Select

                End Select

                ' ##########################################################################################################
                ' dynamicschedule commands
                ' ##########################################################################################################
            Case "dynamicschedule"

                Select Case values(3)

                    Case "remove"

                        'dynamicschedule remove <serverid> <deviceid>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        ' remove identifies the entry by the two Short ids. add instead puts an
                        ' eventsourceid before the same two ids and then a name.
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(5))

                        handledynamicscheduleremove(serverid, deviceid)

                    Case "add"

                        'dynamicschedule add <eventsourceid> <serverid> <deviceid> <name>
                        Dim eventsourceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(5))
                        Dim deviceid As Short = solrenor.cConvert.ToShort(values(6))
                        Dim name As String = values(7)

                        handledynamicscheduleadd(eventsourceid, serverid, deviceid, name)

                End Select

                ' ##########################################################################################################
                ' cluster commands
                ' ##########################################################################################################
            Case "cluster"

                ' values(3) is either a cluster action or the keyword server, which opens a
                ' further level at values(4).
                Select Case values(3)

                    Case "add"

                        'cluster add <id> <name>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleclusteradd(id, name)

                    Case "addresult"

                        'cluster addresult <result>
                        Dim result As String = values(4)

                        handleclusteraddresult(result)

                    Case "remove"

                        'cluster remove <id>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleclusterremove(id)

                    Case "removeresult"

                        'cluster removeresult <result>
                        Dim result As String = values(4)

                        handleclusterremoveresult(result)

                    Case "server"

                        ' Under cluster server, every field starts at values(5).
                        Select Case values(4)

                            Case "add"

                                'cluster server add <clusterid> <serverid> <clusterparam1> <clusterparam2>
                                Dim clusterid As Integer = solrenor.cConvert.ToInteger(values(5))
                                ' clusterid is an Integer but serverid is a Short. The two cluster
                                ' parameters follow as Integers.
                                Dim serverid As Short = solrenor.cConvert.ToShort(values(6))
                                Dim clusterparam1 As Integer = solrenor.cConvert.ToInteger(values(7))
                                Dim clusterparam2 As Integer = solrenor.cConvert.ToInteger(values(8))

                                handleclusterserveradd(clusterid, serverid, clusterparam1, clusterparam2)

                            Case "addresult"

                                'cluster server addresult <result>
                                Dim result As String = values(5)

                                handleclusterserveraddresult(result)

                            Case "remove"

                                'cluster server remove <serverid>
                                Dim serverid As Short = solrenor.cConvert.ToShort(values(5))

                                handleclusterserverremove(serverid)

                            Case "removeresult"

                                'cluster server removeresult <result>
                                Dim result As String = values(5)

                                handleclusterserverremoveresult(result)

                            Case "options"

                                'cluster server options <serverid> <clusterparam1> <clusterparam2>
                                Dim serverid As Short = solrenor.cConvert.ToShort(values(5))
                                ' options carries the same two cluster parameters as add but
                                ' without the clusterid, so they sit one place earlier, at
                                ' values(6) and values(7).
                                Dim clusterparam1 As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim clusterparam2 As Integer = solrenor.cConvert.ToInteger(values(7))

                                handleclusterserveroptions(serverid, clusterparam1, clusterparam2)

                            Case "optionsresult"

                                'cluster server optionsresult <result>
                                Dim result As String = values(5)

                                handleclusterserveroptionsresult(result)

                        End Select

                    ' failover and resume are read at values(3) as cluster actions, not under
                    ' server, even though both carry a serverid. serverxml and groups stay raw
                    ' strings.
                    Case "failover"

                        'cluster failover <serverid> <serverxml> <groups>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim serverxml As String = values(5)
                        Dim groups As String = values(6)

                        handleclusterfailover(serverid, serverxml, groups)

                    Case "resume"

                        'cluster resume <serverid>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))

                        handleclusterresume(serverid)

                End Select

                ' ##########################################################################################################
                ' admintimesource commands
                ' ##########################################################################################################
            Case "timesource"

                Select Case values(3)

                    Case "remove"

                        'timesource remove <serverid> <timeid>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        ' timeid is an Integer, while serverid is a Short.
                        Dim timeid As Integer = solrenor.cConvert.ToInteger(values(5))

                        handleadmintimesourceremove(serverid, timeid)

                    Case "removeresult"

                        'timesource removeresult <serverid> <timeid> <result>
                        Dim serverid As Short = solrenor.cConvert.ToShort(values(4))
                        Dim timeid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim result As String = values(6)

                        handleadmintimesourceremoveresult(serverid, timeid, result)

                End Select

                ' ##########################################################################################################
                ' custombutton commands
                ' ##########################################################################################################
            Case "custombutton"

                Select Case values(3)

                    Case "dimension"

                        ' custombutton dimension <rows>
                        Dim rows As Integer = solrenor.cConvert.ToInteger(values(4))

                        handlecustombuttondimension(rows)

                    Case "dimensionresult"

                        ' custombutton dimensionresult <error>
                        Dim result As String = values(4)

                        handlecustombuttondimensionresult(result)

                    Case "setup"

                        ' custombutton setup <id> <action> <description> <username> <password>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        ' setup takes an Integer id and four strings, action, description,
                        ' username and password, all required through values(8).
                        Dim action As String = values(5)
                        Dim description As String = values(6)
                        Dim username As String = values(7)
                        Dim password As String = values(8)

                        handlecustombuttonsetup(id, action, description, username, password)

                    Case "setupresult"

                        ' custombutton setupresult <id> <error>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim result As String = values(5)

                        handlecustombuttonsetupresult(id, result)

                End Select

                '##########################################################################################################
                ' policy commands
                '##########################################################################################################
            Case "policy"

                ' policy nests another keyword at values(3) and the action at values(4), so its
                ' fields start at values(5).
                Select Case values(3)

                    '################################################################################################
                    '    user commands
                    '################################################################################################
                    Case "user"

                        Select Case values(4)

                                ' policy user update <param1> <param2> <param3>
                            Case "update"

                                ' All three parameters are converted to Integer, and a policy user
                                ' update needs a UBound of at least 7.
                                Dim param1 As Integer = solrenor.cConvert.ToInteger(values(5))
                                Dim param2 As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim param3 As Integer = solrenor.cConvert.ToInteger(values(7))

                                handlepolicyuserupdate(param1, param2, param3)

                            Case "updateresult"

                                ' policy user updateresult <error>
                                Dim result As String = values(5)

                                handlepolicyuserupdateresult(result)

                        End Select

                End Select

        End Select
    End Sub

#End Region

End Class
