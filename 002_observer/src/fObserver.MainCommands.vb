Partial Public Class fObserver
    Inherits telmevia.fSkin

#Region " solrenor.cCommander Command Handler "

    ''' <summary>
    ''' Dispatches one parsed server message to the matching handle method on this form. values(2)
    ''' names the command group and values(3) the subcommand. In the nested groups (eventchannel
    ''' ipfilter, videowall media, cluster server, policy user), values(4) is a third keyword and
    ''' the arguments start at values(5). values(0) and values(1) are not read here. Of the two
    ''' context numbers, only clientcontext is passed on, and only to the user message handler.
    ''' </summary>
    Private Sub maincommandhandler2(ByVal sender As solrenor.cCommander, ByVal values As String(), ByVal clientcontext As Short, ByVal servercontext As Short)
        ' A message that arrives after the commander reports it is no longer connected is dropped
        ' before any field is read, so no handler runs against a closed session.
        If Not sender.ServerConnected Then
            Return
        End If

        ' No Select Case block in this method has a Case Else, so an unknown group, subcommand or
        ' nested keyword is ignored without any error or reply. Fields are read by fixed position.
        ' A message with fewer elements than its case reads throws IndexOutOfRangeException out of
        ' this method before the handler is called. Extra trailing elements are ignored.
        Select Case values(2)

            '##########################################################################################################
            ' dataset commands
            '##########################################################################################################
            Case "dataset"

                Select Case values(3)

                    ' dataset get administrator <password> <returnid>
                    Case "get"

                        ' Only the "administrator" item of "dataset get" is handled; any other
                        ' item name falls through with no action.
                        Select Case values(4)

                            Case "administrator"

                                Dim password As String = values(5)
                                ' values(6) is read here, so a message that ends at the password
                                ' throws before the handler runs.
                                Dim returnid As String = values(6)

                                handledatasetgetadministrator(password)

                        End Select

                End Select

                '##########################################################################################################
                ' user commands
                '##########################################################################################################
            Case "user"

                Select Case values(3)

                    ' user login <username> <major> <minor> <clientnetworkaddress> <clientcomputer> <clientarchitecture> <clientuser>
                    ' [<clientmemory>] [<clientprocessors>] [<clientprocessortype>] [<clientprocessorspeed>] [<clientos>] [<clientosversion>]
                    ' [<clientosmajor>] [<clientosminor>] [<clientostype>] [<clientoscpulevel>] [<clientoscpucount>]
                    ' [<clientosmemorypageavailable>] [<clientosmemoryphysicalavailable>] [<clientremote>]
                    Case "login"

                        ' Fields 4 to 10 are required, so a login message needs at least 11
                        ' elements or it throws here.
                        Dim username As String = values(4)
                        Dim major As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim minor As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim clientnetworkaddress As String = values(7)
                        Dim clientcomputer As String = values(8)
                        Dim clientarchitecture As String = values(9)
                        Dim clientuser As String = values(10)
                        Dim clientmemory As Integer = 0
                        Dim clientprocessors As Integer = 0
                        Dim clientprocessortype As String = ""
                        Dim clientprocessorspeed As String = ""
                        Dim clientos As String = ""
                        Dim clientosversion As String = ""
                        Dim clientosmajor As Integer = 0
                        Dim clientosminor As Integer = 0
                        Dim clientostype As Long = 0
                        Dim clientoscpulevel As String = ""
                        ' The processor count defaults to 4 when the field is missing, unlike the
                        ' other numeric defaults, which are 0.
                        Dim clientoscpucount As Integer = 4
                        Dim clientosmemorypageavailable As Integer = 0
                        Dim clientosmemoryphysicalavailable As Integer = 0
                        Dim clientremote As Boolean = False

                        ' Fields from index 11 on are optional and are read only when the message
                        ' reaches that index. UBound gives the last index, so UBound >= 11 means
                        ' at least 12 elements. For example, a 15-element message (UBound 14)
                        ' fills clientmemory through clientprocessorspeed and leaves the rest at
                        ' the defaults above. Because positions are fixed, a field can only be
                        ' present when every earlier field is present too.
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
                        If UBound(values) >= 21 Then clientoscpucount = solrenor.cConvert.ToInteger(values(21))
                        If UBound(values) >= 22 Then clientosmemorypageavailable = solrenor.cConvert.ToInteger(values(22))
                        If UBound(values) >= 23 Then clientosmemoryphysicalavailable = solrenor.cConvert.ToInteger(values(23))
                        If UBound(values) >= 24 Then clientremote = solrenor.cConvert.ToBool(values(24))

                        handleuserlogin(username, major, minor, clientnetworkaddress, clientcomputer, clientarchitecture, clientuser, clientmemory, clientprocessors, clientprocessortype, clientprocessorspeed, clientos, clientosversion, clientosmajor, clientosminor, clientostype, clientoscpulevel, clientoscpucount, clientosmemorypageavailable, clientosmemoryphysicalavailable, clientremote)

                        'user add <returnid> <id> <username> <name> <password> <status> <rights> <adminsection> <computeraddress>
                        'userresult add <password> [<id>]
                    Case "add"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim username As String = values(6)
                        Dim name As String = values(7)
                        Dim password As String = values(8)
                        Dim status As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim rights As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim adminsection As String = values(11)
                        Dim computeraddress As Integer = solrenor.cConvert.ToInteger(values(12))

                        handleuseradd(returnid, accountid, username, name, password, status, rights, adminsection, computeraddress)

                        'user addgroup <returnid> <id> <status> <name>
                        'userresult addgroup <name> [<id>]
                    Case "addgroup"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim status As String = values(6)
                        Dim name As String = values(7)

                        handleuseraddgroup(returnid, accountid, status, name)

                    Case "addresult"

                        Dim password As String = values(4)

                        handleuseraddresult(password)

                    Case "addgroupresult"

                        Dim name As String = values(4)

                        handleuseraddgroupresult(name)

                        ' user remove <id>
                    Case "remove"

                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleuserremove(accountid)

                        ' user removegroup <id>
                    Case "removegroup"

                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleuserremovegroup(accountid)

                        ' userresult removeresult <name>
                    Case "removeresult"

                        Dim name As String = values(4)

                        handleuserremoveresult(name)

                        ' userresult removegroupresult <name>
                    Case "removegroupresult"

                        Dim name As String = values(4)

                        handleuserremovegroupresult(name)

                        ' user resetpasswordresult <password>
                    Case "resetpasswordresult"

                        Dim name As String = values(4)

                        handleuserresetpasswordresult(name)

                        ' userresult updatepasswordresult <id> <password>
                    Case "updatepasswordresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleuserupdatepasswordresult(id, name)

                        'user profile <id> <name> <profilename>
                        ' user profileresult <id> <profilename>
                    Case "profile"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim profilename As String = values(6)

                        handleuserprofile(id, name, profilename)

                    Case "profileresult"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim profilename As String = values(5)

                        handleuserprofileresult(returnid, profilename)

                        ' user rights <id> <profile> <adminsectionstring> <serverprivilege> [<rightstring>]
                    Case "rights"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim adminsectionstring As String = values(6)
                        Dim serverprivilege As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim rightstring As Integer = 0
                        ' The last field is optional. It stays 0 when the message ends at the
                        ' server privilege (UBound 7), and despite its name it is converted to an
                        ' integer.
                        If UBound(values) >= 8 Then rightstring = solrenor.cConvert.ToInteger(values(8))

                        handleuserrights(id, returnid, adminsectionstring, serverprivilege, rightstring)

                        ' user rightsgroup <id> <profile> <adminsectionstring> <serverprivilege> [<rightstring>]
                    Case "rightsgroup"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim adminsectionstring As String = values(6)
                        Dim serverprivilege As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim rightstring As Integer = 0
                        ' Same optional rule as "user rights": the value stays 0 when the message
                        ' has only eight elements.
                        If UBound(values) >= 8 Then rightstring = solrenor.cConvert.ToInteger(values(8))

                        handleuserrightsgroup(id, returnid, adminsectionstring, serverprivilege, rightstring)

                        ' user rightsresult <id> <profile>
                    Case "rightsresult"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim profilename As String = values(5)

                        handleuserrightsresult(returnid, profilename)

                        ' user rightsgroupresult <id> <profile>
                    Case "rightsgroupresult"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleuserrightsgroupresult(returnid, name)

                        '  user describegroup <describeid> <itemid>
                    Case "describegroup"

                        Dim describeid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim itemid As String = values(5)

                        handleuserdescribegroup(describeid, itemid)

                        ' user describegroupresult <describeid> <items>
                    Case "describegroupresult"

                        Dim describeid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim items As String = values(5)

                        handleuserdescribegroupresult(describeid, items)

                        'user adminsection <id> <itemid> <adminsectionstring>
                        'user adminsectionresult <id> <name>
                    Case "adminsection"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim itemid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim adminsection As String = values(6)

                        handleuseradminsection(id, itemid, adminsection)

                    Case "adminsectionresult"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleuseradminsectionresult(returnid, name)

                        ' user updategroup <id> <itemid> <parentitemid> <status> <name>
                        ' user updategroupresult <itemid> <name>
                    Case "updategroup"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim itemid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim parentitemid As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim status As String = values(7)
                        Dim name As String = values(8)

                        handleuserupdategroup(returnid, itemid, parentitemid, status, name)

                    Case "updategroupresult"

                        Dim itemid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleuserupdategroupresult(itemid, name)

                        ' user dynamicgroup <id> <itemid> <accountid>
                    Case "dynamicgroup"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim itemid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(6))

                        handleuserdynamicgroup(returnid, itemid, accountid)

                        ' user logoff <id> <userid>
                    Case "logoff"

                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim userid As Integer = solrenor.cConvert.ToInteger(values(5))

                        handleuserlogoff(accountid, userid)

                        ' user logstats <stats>
                    Case "logstats"

                        Dim stats As String = values(4)

                        handleuserlogstats(stats)

                        ' user message <sourceid> <destinationid> <type> <millisecondstart> <millisecondfinish> <starttime> <length> <message>
                    Case "message"

                        Dim sourceid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim destinationid As String = values(5)
                        Dim messagetype As Integer = CInt(solrenor.cConvert.ToString(values(6)))
                        Dim millisecondstart As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim millisecondfinish As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim starttime As String = values(9)
                        Dim length As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim message As String = values(11)

                        ' This is the only handler in the dispatcher that receives the caller's
                        ' clientcontext.
                        handleusermessage(clientcontext, sourceid, destinationid, messagetype, millisecondstart, millisecondfinish, starttime, length, message)

                End Select

                '##########################################################################################################
                ' system commands
                '##########################################################################################################
            Case "system"

                Select Case values(3)

                    ' system lockresult <error>
                    Case "lockresult"

                        Dim message As String = values(4)

                        handlesystemlockresult(message)

                        ' system license <customernumber> <name> <data1> <data2>
                        ' system licenseresult <error>
                        ' system freelock
                    Case "license"

                        Dim customernumber As String = values(4)
                        Dim name As String = values(5)
                        Dim data1 As String = values(6)
                        Dim data2 As String = values(7)

                        handlesystemlicense(customernumber, name, data1, data2)

                    Case "licenseresult"

                        Dim message As String = values(4)

                        handlesystemlicenseresult(message)

                    Case "freelock"

                        handlesystemfreelock()

                End Select

                '##########################################################################################################
                ' device commands
                '##########################################################################################################
            Case "device"

                Select Case values(3)

                        ' device removebatch <batchcount> <batch>
                        ' device removebatchresult <batchcount> <batch> <batchresult>
                    Case "removebatch"

                        ' batchcount goes through ToShort, so it must fit in -32768 to 32767. The
                        ' batch itself stays a raw string for the handler.
                        Dim batchcount As Short = solrenor.cConvert.ToShort(values(4))
                        Dim batch As String = values(5)

                        handleadmindeviceremovebatch(batchcount, batch)

                    Case "removebatchresult"

                        Dim batchcount As Short = solrenor.cConvert.ToShort(values(4))
                        Dim batch As String = values(5)
                        Dim batchresult As String = values(6)

                        handleadmindeviceremovebatchresult(batchcount, batch, batchresult)

                End Select

                ' ##########################################################################################################
                ' eventdevice commands
                ' ##########################################################################################################
            Case "eventdevice"

                ' The ptz, output, mail and url actions share a common prefix of accountid, index
                ' and devicetype at values(4) to values(6), with action-specific fields after it.
                Select Case values(3)

                    Case "remove"

                        ' eventdevice remove <accountid>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventdeviceremove(accountid)

                    Case "ptz"

                        ' eventdevice ptz <accountid> <index> <devicetype> <pan>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim index As Short = solrenor.cConvert.ToShort(values(5))
                        Dim devicetype As Short = solrenor.cConvert.ToShort(values(6))
                        Dim pan As Integer = solrenor.cConvert.ToInteger(values(7))

                        handleeventdeviceptz(accountid, index, devicetype, pan)

                    Case "output"

                        ' eventdevice output <accountid> <index> <devicetype> <output> <time> <pulse> <state> <timerid>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim index As Short = solrenor.cConvert.ToShort(values(5))
                        Dim devicetype As Short = solrenor.cConvert.ToShort(values(6))
                        Dim output As Short = solrenor.cConvert.ToShort(values(7))
                        Dim time As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim pulse As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim state As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim timerid As Integer = solrenor.cConvert.ToInteger(values(11))

                        handleeventdeviceoutput(accountid, index, devicetype, output, time, pulse, state, timerid)

                    Case "mail"

                        ' eventdevice mail <accountid> <index> <devicetype> <to> <attachdata> <attachcamera> <subject> <message> <attachsnapshot> <attachscreenshot>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim index As Short = solrenor.cConvert.ToShort(values(5))
                        Dim devicetype As Short = solrenor.cConvert.ToShort(values(6))
                        Dim mailto As String = values(7)
                        Dim attachdata As Short = solrenor.cConvert.ToShort(values(8))
                        Dim attachcamera As Short = solrenor.cConvert.ToShort(values(9))
                        Dim subject As String = values(10)
                        Dim message As String = values(11)
                        Dim attachsnapshot As String = values(12)
                        Dim attachscreenshot As String = values(13)

                        handleeventdevicemail(accountid, index, devicetype, mailto, attachdata, attachcamera, subject, message, attachsnapshot, attachscreenshot)

                    Case "url"

                        ' eventdevice url <accountid> <index> <devicetype> <url> <referer> <postdata> <method> <cookies> <attachdata> <attachcamera> <attachsnapshot> <attachscreenshot> <listresult>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim index As Short = solrenor.cConvert.ToShort(values(5))
                        Dim devicetype As Short = solrenor.cConvert.ToShort(values(6))
                        Dim url As String = values(7)
                        Dim referer As String = values(8)
                        Dim postdata As String = values(9)
                        Dim method As String = values(10)
                        Dim cookies As String = values(11)
                        Dim attachdata As String = values(12)
                        Dim attachcamera As String = values(13)
                        Dim attachsnapshot As String = values(14)
                        Dim attachscreenshot As String = values(15)
                        Dim listresult As String = values(16)

                        handleeventdeviceurl(accountid, index, devicetype, url, referer, postdata, method, cookies, attachdata, attachcamera, attachsnapshot, attachscreenshot, listresult)

                    Case "add"

                        'eventdevice add <accountid> <name> <devicetype> <index> <input>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        ' Unlike the ptz, output, mail and url actions, add passes devicetype and
                        ' index on as raw strings.
                        Dim devicetype As String = values(6)
                        Dim index As String = values(7)
                        Dim input As String = values(8)

                        handleeventdeviceadd(accountid, name, devicetype, index, input)

                    Case "updateresult"

                        'eventdevice updateresult <name> <id> <accountid>
                        Dim name As String = values(4)
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim accountid As String = values(6)

                        handleeventdeviceupdateresult(name, id, accountid)

                End Select

                ' ##########################################################################################################
                ' event commands
                ' ##########################################################################################################
            Case "event"

                ' event <id> <datetime> <hundredth> <computer> <devicetype> <index> <priority> <name> <message> <image> [<objecttype>]
                Dim id As Integer = solrenor.cConvert.ToInteger(values(3))

                ' Unlike every other group, "event" has no subcommand keyword. values(3) is
                ' already the event id read above, so each field sits one position earlier than in
                ' "eventex event".
                Dim datetime As Date = solrenor.cConvert.ToDate(values(4))
                Dim hundredth As Integer = solrenor.cConvert.ToInteger(values(5))
                Dim computer As String = values(6)
                Dim devicetype As Integer = solrenor.cConvert.ToInteger(values(7))
                Dim index As Integer = solrenor.cConvert.ToInteger(values(8))
                Dim priority As String = values(9)
                Dim name As String = values(10)
                Dim message As String = values(11)
                Dim image As String = values(12)
                Dim objecttype As Integer = 0

                ' objecttype is optional and defaults to 0 when the message ends at the image
                ' field (UBound 12).
                If UBound(values) >= 13 Then objecttype = solrenor.cConvert.ToInteger(values(13))

                handleadminevent(id, datetime, hundredth, computer, devicetype, index, priority, name, message, image, objecttype)

                ' ##########################################################################################################
                ' eventex commands
                ' ##########################################################################################################
            Case "eventex"

                Select Case values(3)

                    ' The fields match the plain "event" message but are shifted one place right
                    ' by the "event" keyword, so the id is values(4) and the image is values(13).
                    ' There is no optional objecttype in this form.
                    Case "event"

                        ' eventex event <id> <datetime> <hundredth> <computer> <devicetype> <index> <priority> <name> <message> <image>
                        Dim rid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim rdatetime As Date = solrenor.cConvert.ToDate(values(5))
                        Dim rhundredth As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim rcomputer As String = values(7)
                        Dim rdevicetype As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim rindex As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim rpriority As String = values(10)
                        Dim rname As String = values(11)
                        Dim rmessage As String = values(12)
                        Dim rimage As String = values(13)

                        handleeventexevent(rid, rdatetime, rhundredth, rcomputer, rdevicetype, rindex, rpriority, rname, rmessage, rimage)

                    Case "eventall"

                        ' eventex eventall

                        handleeventexeventall()

                    Case "close"

                        ' eventex close <objectid> <objecttype> <status> <comment> <accountid>
                        Dim objectid As String = values(4)
                        Dim objecttype As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim status As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim comment As String = values(7)
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(8))

                        handleeventexclose(objectid, objecttype, status, comment, accountid)

                    Case "closeresult"

                        ' eventex closeresult <closeid>
                        Dim closeid As String = values(4)
                        Dim objecttype As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim comment As String = values(5)

                        handleeventexcloseresult(closeid, objecttype, comment)

                    Case "load"

                        ' eventex load <start> <finish> <count> <data>
                        Dim start As Long = solrenor.cConvert.ToLong(values(4))
                        Dim finish As Long = solrenor.cConvert.ToLong(values(5))
                        Dim count As Long = solrenor.cConvert.ToLong(values(6))
                        Dim data As String = values(7)

                        handleeventexload(start, finish, count, data)

                    Case "addcomment"

                        ' eventex addcomment <closeid> <comment> <objectid> <objecttype> <data>
                        Dim closeid As Long = solrenor.cConvert.ToLong(values(4))
                        Dim comment As String = values(5)
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim objecttype As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim data As String = values(8)

                        handleeventexaddcomment(closeid, comment, objectid, objecttype, data)

                End Select

                ' ##########################################################################################################
                ' server commands
                ' ##########################################################################################################
            Case "server"

                ' The server id is read as Short in every server subcommand except update, where
                ' it is an Integer. Each case converts on its own, so changing the type in one
                ' case does not change the others.
                Select Case values(3)

                    Case "add"

                        ' server add <id> <name> <address> <porttype> <port> <status> <options>
                        Dim id As Short = solrenor.cConvert.ToShort(values(4))
                        Dim name As String = values(5)
                        Dim address As String = values(6)
                        Dim porttype As String = values(7)
                        Dim port As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim status As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim options As Integer = solrenor.cConvert.ToInteger(values(10))

                        handleserveradd(id, name, address, porttype, port, status, options)

                    Case "addresult"

                        ' server addresult <id> <name>
                        Dim id As Short = solrenor.cConvert.ToShort(values(4))
                        Dim name As String = values(5)

                        handleserveraddresult(id, name)

                    Case "remove"

                        ' server remove <id>
                        Dim id As Short = solrenor.cConvert.ToShort(values(4))

                        handleserverremove(id)

                    Case "removeresult"

                        ' server removeresult <id> <name>
                        Dim id As Short = solrenor.cConvert.ToShort(values(4))
                        Dim name As String = values(5)

                        handleserverremoveresult(id, name)

                    Case "update"

                        ' server update <id> <name> <address> <porttype> <port> <status> <options>
                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim address As String = values(6)
                        Dim porttype As String = values(7)
                        Dim portnumber As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim status As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim options As Integer = solrenor.cConvert.ToInteger(values(10))

                        handleserverupdate(id, name, address, porttype, portnumber, status, options)

                    Case "updateresult"

                        ' server updateresult <server> <name>
                        Dim server As Short = solrenor.cConvert.ToShort(values(4))
                        Dim name As String = values(5)

                        handleserverupdateresult(server, name)

                End Select

                ' ##########################################################################################################
                ' views commands
                ' ##########################################################################################################
            Case "views"

                Select Case values(3)

                        'views add <id> <name> <type> <adminsection> <propertyid> <keywords> [<createtime>]
                        'views addresult <name>
                    Case "add"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim viewtype As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim adminsection As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim propertyid As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim keywords As String = values(9)

                        Dim createtime As Integer = 0
                        ' createtime defaults to 0 when the message ends at the keywords field
                        ' (ten elements).
                        If UBound(values) >= 10 Then createtime = solrenor.cConvert.ToInteger(values(10))

                        handleviewsadd(returnid, name, viewtype, adminsection, propertyid, keywords, createtime)

                    Case "addresult"

                        Dim name As String = values(4)

                        handleviewsaddresult(name)

                        'views remove <id>
                        'views removeresult <name>
                    Case "remove"

                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleviewsremove(accountid)

                    Case "removeresult"

                        Dim name As String = values(4)

                        handleviewsremoveresult(name)

                        'views addgroup <id> <name>
                        'views addgroupresult <name>
                    Case "addgroup"

                        Dim returnid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleviewsaddgroup(returnid, name)

                    Case "addgroupresult"

                        Dim name As String = values(4)

                        handleviewsaddgroupresult(name)

                        'views removegroup <id>
                        'views removegroupresult <name>
                    Case "removegroup"

                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleviewsremovegroup(accountid)

                    Case "removegroupresult"

                        Dim name As String = values(4)

                        handleviewsremovegroupresult(name)

                End Select

                '##########################################################################################################
                ' deviceeventsource commands
                '##########################################################################################################
            Case "deviceeventsource"

                Select Case values(3)

                        'deviceeventsource add <accountid> <name> <options>
                        'deviceeventsource addresult <id>
                    Case "add"

                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim options As String = values(6)

                        handledeviceeventsourceadd(accountid, name, options)

                    Case "addresult"

                        Dim id As String = values(4)

                        handledeviceeventsourceaddresult(id)

                        'deviceeventsource remove <accountid>
                        'deviceeventsource removeresult <accountid>
                    Case "remove"

                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handledeviceeventsourceremove(accountid)

                    Case "removeresult"

                        Dim accountid As String = values(4)

                        handledeviceeventsourceremoveresult(accountid)

                End Select

                ' ##########################################################################################################
                ' eventchannel commands
                ' ##########################################################################################################
            Case "eventchannel"

                Select Case values(3)

                    Case "opensnmp"

                        'eventchannel opensnmp <accountid>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventchannelopensnmp(accountid)

                    Case "opensnmpresult"

                        'eventchannel opensnmpresult <id>
                        Dim id As String = values(4)

                        handleeventchannelopensnmpresult(id)

                    Case "closesnmp"

                        'eventchannel closesnmp <accountid>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventchannelclosesnmp(accountid)

                    Case "closesnmpresult"

                        'eventchannel closesnmpresult <id>
                        Dim id As String = values(4)

                        handleeventchannelclosesnmpresult(id)

                    Case "opennetwork"

                        'eventchannel opennetwork <channelid> <accountid>
                        Dim channelid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(5))

                        handleeventchannelopennetwork(channelid, accountid)

                    Case "opennetworkresult"

                        'eventchannel opennetworkresult <id>
                        Dim id As String = values(4)

                        handleeventchannelopennetworkresult(id)

                    Case "closenetwork"

                        'eventchannel closenetwork <channelid>
                        Dim channelid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventchannelclosenetwork(channelid)

                    Case "closenetworkresult"

                        'eventchannel closenetworkresult <id> 
                        Dim id As String = values(4)

                        handleeventchannelclosenetworkresult(id)

                    Case "openserial"

                        'eventchannel openserial <channelid> <accountid> <port> <baud> <parity> <stopbits>
                        Dim channelid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim port As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim baudrate As String = values(7)
                        Dim parity As Integer = solrenor.cConvert.ToInteger(values(8))
                        Dim stopbits As String = values(9)

                        handleeventchannelopenserial(channelid, accountid, port, baudrate, parity, stopbits)

                    Case "openserialresult"

                        'eventchannel openserialresult <id>
                        Dim id As String = values(4)

                        handleeventchannelopenserialresult(id)

                    Case "closeserial"

                        'eventchannel closeserial <channelid> 
                        Dim channelid As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleeventchannelcloseserial(channelid)

                    Case "closeserialresult"

                        'eventchannel closeserialresult <id> 
                        Dim id As String = values(4)

                        handleeventchannelcloseserialresult(id)

                    Case "ipfilter"

                        ' values(4) is the ipfilter action, so its arguments start at values(5),
                        ' one position later than the other eventchannel subcommands.
                        Select Case values(4)

                            Case "add"
                                '*************************************************************************
                                ' eventchannel ipfilter add <filterid> <address>

                                Dim filterid As Integer = solrenor.cConvert.ToInteger(values(5))
                                Dim address As String = values(6)

                                handleeventchannelipfilteradd(filterid, address)

                            Case "addresult"
                                '*************************************************************************
                                ' eventchannel ipfilter addresult <filterid>

                                Dim filterid As String = values(5)

                                handleeventchannelipfilteraddresult(filterid)

                            Case "remove"
                                '*************************************************************************
                                ' eventchannel ipfilter remove <filterid>

                                Dim filterid As String = values(5)

                                handleeventchannelipfilterremove(filterid)

                            Case "removeresult"
                                '*************************************************************************
                                ' eventchannel ipfilter removeresult <filterid>

                                Dim filterid As String = values(5)

                                handleeventchannelipfilterremoveresult(filterid)

                            Case "removeall"
                                '*************************************************************************
                                ' eventchannel ipfilter removeall

                                handleeventchannelipfilterremoveall()

                            Case "removeallresult"
                                '*************************************************************************
                                ' eventchannel ipfilter removeallresult <id>

                                Dim id As String = values(5)

                                handleeventchannelipfilterremoveallresult(id)

                        End Select

                End Select

                ' ##########################################################################################################
                ' object commands
                ' ##########################################################################################################
            Case "object"

                Select Case values(3)

                        'object add <accountid> <name> <type> <options> <description> <data> <login>
                        'object addresult <id> <name>
                    Case "add"

                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim objecttype As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim options As String = values(7)
                        Dim description As String = values(8)
                        Dim data As String = values(9)
                        Dim login As String = values(10)

                        handleobjectadd(accountid, name, objecttype, options, description, data, login)

                    Case "addresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleobjectaddresult(id, name)

                        'object remove <id>
                        'object removeresult <id> <name>
                    Case "remove"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleobjectremove(id)

                    Case "removeresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleobjectremoveresult(id, name)

                        'object update <id> <name> <type> <options> <description> <data> <login>
                        'object updateresult <id> <name>
                    Case "update"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)
                        Dim objecttype As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim options As String = values(7)
                        Dim description As String = values(8)
                        Dim data As String = values(9)
                        Dim login As String = values(10)

                        handleobjectupdate(id, name, objecttype, options, description, data, login)

                    Case "updateresult"

                        Dim id As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleobjectupdateresult(id, name)

                End Select

                ' ##########################################################################################################
                ' objectelement commands
                ' ##########################################################################################################
            Case "objectelement"

                Select Case values(3)

                    Case "add"

                        'objectelement add <accountid> <objectid> <type> <options> <size> <page> <index> <data> [<id>] [<reserved>]
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim elementtype As String = values(6)
                        Dim options As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim size As String = values(8)
                        Dim page As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim index As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim data As String = values(11)
                        ' When the optional id is missing it falls back to objectid, whereas
                        ' "objectelement update" falls back to 0. Keep the two defaults apart when
                        ' changing either case.
                        Dim id As Integer = objectid
                        Dim reserved As Integer = 0

                        If UBound(values) >= 12 Then id = solrenor.cConvert.ToInteger(values(12))
                        ' reserved stays 0 unless the id is also sent, because it can only appear
                        ' after the id at values(12).
                        If UBound(values) >= 13 Then reserved = solrenor.cConvert.ToInteger(values(13))

                        handleobjectelementadd(accountid, objectid, elementtype, options, size, page, index, data, id, reserved)

                    Case "addresult"

                        'objectelement addresult <accountid> <objectid> <name>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim name As String = values(6)

                        handleobjectelementaddresult(accountid, objectid, name)

                    Case "remove"

                        'objectelement remove <accountid> <objectid>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(5))

                        handleobjectelementremove(accountid, objectid)

                    Case "removeresult"

                        'objectelement removeresult <accountid> <objectid> <name>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim name As String = values(6)

                        handleobjectelementremoveresult(accountid, objectid, name)

                    Case "update"

                        'objectelement update <accountid> <objectid> <type> <options> <size> <page> <index> <data> [<id>]
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim elementtype As String = values(6)
                        Dim options As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim size As String = values(8)
                        Dim page As Integer = solrenor.cConvert.ToInteger(values(9))
                        Dim index As Integer = solrenor.cConvert.ToInteger(values(10))
                        Dim data As String = values(11)
                        ' Defaults to 0 when absent, not to objectid as in "objectelement add".
                        Dim id As Integer = 0

                        If UBound(values) >= 12 Then id = solrenor.cConvert.ToInteger(values(12))

                        handleobjectelementupdate(accountid, objectid, elementtype, options, size, page, index, data, id)

                    Case "updateresult"

                        'objectelement updateresult <accountid> <objectid> <name>
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim objectid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim name As String = values(6)

                        handleobjectelementupdateresult(accountid, objectid, name)

                End Select

                ' ##########################################################################################################
                ' system2 commands
                ' ##########################################################################################################
            Case "system2"

                Select Case values(3)

                    Case "set"

                        'system2 set <parameters> <values>
                        Dim parameters As String = values(4)
                        Dim valuestring As String = values(5)

                        ' Parameters and values arrive as two raw strings. Any pairing between
                        ' their entries is left to the handler.
                        handlesystem2set(parameters, valuestring)

                    Case "setresult"

                        'system2 setresult <parameters> <values>
                        Dim parameters As String = values(4)
                        Dim valuestring As String = values(5)

                        handlesystem2setresult(parameters, valuestring)

                End Select

                ' ##########################################################################################################
                ' systemlog commands
                ' ##########################################################################################################
            Case "systemlog"

                Select Case values(3)

                    Case "list"

                        'systemlog list <dataid> <itemcount>
                        Dim dataid As Long = solrenor.cConvert.ToLong(values(4))
                        Dim itemcount As String = values(5)

                        handlesystemloglist(dataid, itemcount)

                    Case "item"

                        'systemlog item <dataid> <item> <count> <datetime> <message>
                        Dim dataid As Long = solrenor.cConvert.ToLong(values(4))
                        Dim item As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim count As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim datetime As String = values(7)
                        Dim message As String = values(8)

                        handlesystemlogitem(dataid, item, count, datetime, message)

                End Select

                ' ##########################################################################################################
                ' videowall commands
                ' ##########################################################################################################
            Case "videowall"

                Select Case values(3)

                    Case "dimension"

                        'videowall dimension <monitorwidth> <monitorheight>
                        Dim monitorwidth As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim monitorheight As Integer = solrenor.cConvert.ToInteger(values(5))

                        handlevideowalldimension(monitorwidth, monitorheight)

                    Case "dimensionresult"

                        'videowall dimensionresult <error>
                        Dim message As String = values(4)

                        handlevideowalldimensionresult(message)

                    Case "video"

                        'videowall video <monitorindex> <windowindex> <left> <top> <right>
                        Dim monitorindex As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim windowindex As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim left As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim top As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim right As Integer = solrenor.cConvert.ToInteger(values(8))

                        handlevideowallvideo(monitorindex, windowindex, left, top, right)

                    Case "videoresult"

                        'videowall videoresult <error>
                        Dim message As String = values(4)

                        handlevideowallvideoresult(message)

                    Case "monitor"

                        'videowall monitor <sourceindex> <destinationindex> <left> <top> <right>
                        Dim sourceindex As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim destinationindex As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim left As Integer = solrenor.cConvert.ToInteger(values(6))
                        Dim top As Integer = solrenor.cConvert.ToInteger(values(7))
                        Dim right As Integer = solrenor.cConvert.ToInteger(values(8))

                        handlevideowallmonitor(sourceindex, destinationindex, left, top, right)

                    Case "monitorresult"

                        'videowall monitorresult <destinationindex> <error>
                        Dim destinationindex As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim message As String = values(5)

                        handlevideowallmonitorresult(destinationindex, message)

                    Case "media"

                        ' values(4) is the media action, so the window fields start at values(5),
                        ' one position later than in "videowall video".
                        Select Case values(4)

                            Case "open"

                                'videowall media open <monitorindex> <windowindex> <left> <top> <right> [<framerate>]
                                Dim monitorindex As Integer = solrenor.cConvert.ToInteger(values(5))
                                Dim windowindex As Integer = solrenor.cConvert.ToInteger(values(6))
                                ' In media open, left and top are converted with ToShort, while
                                ' the same fields in "videowall video" and "videowall monitor" use
                                ' ToInteger.
                                Dim left As Short = solrenor.cConvert.ToShort(values(7))
                                Dim top As Short = solrenor.cConvert.ToShort(values(8))
                                Dim right As Integer = solrenor.cConvert.ToInteger(values(9))
                                Dim framerate As Integer = 0

                                ' framerate defaults to 0 when the open message ends at the right
                                ' field.
                                If UBound(values) >= 10 Then framerate = solrenor.cConvert.ToInteger(values(10))

                                handlevideowallmediaopen(monitorindex, windowindex, left, top, right, framerate)

                            Case "close"

                                'videowall media close <monitorindex> <windowindex> 
                                Dim monitorindex As Integer = solrenor.cConvert.ToInteger(values(5))
                                Dim windowindex As Integer = solrenor.cConvert.ToInteger(values(6))

                                handlevideowallmediaclose(monitorindex, windowindex)

                            Case "refresh"

                                'videowall media refresh <windowinvokedata> [<impersonationid>]
                                Dim serializeddata As String = values(5)
                                Dim impersonationid As Integer = 0

                                ' impersonationid defaults to 0 when only the serialized window
                                ' data is sent. That data string is passed on without being parsed
                                ' here.
                                If UBound(values) >= 6 Then impersonationid = solrenor.cConvert.ToInteger(values(6))

                                handlevideowallmediarefresh(serializeddata, impersonationid)

                        End Select

                End Select

                ' ##########################################################################################################
                ' dynamicschedule commands
                ' ##########################################################################################################
            Case "dynamicschedule"

                Select Case values(3)

                    Case "remove"

                        'dynamicschedule remove <databaseindex> <itemindex>
                        Dim databaseindex As Short = solrenor.cConvert.ToShort(values(4))
                        Dim itemindex As Short = solrenor.cConvert.ToShort(values(5))

                        handledynamicscheduleremove(databaseindex, itemindex)

                    Case "add"

                        'dynamicschedule add <taskindex> <databaseindex> <itemindex> <starttime>
                        Dim taskindex As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim databaseindex As Short = solrenor.cConvert.ToShort(values(5))
                        Dim itemindex As Short = solrenor.cConvert.ToShort(values(6))
                        Dim starttime As String = values(7)

                        handledynamicscheduleadd(taskindex, databaseindex, itemindex, starttime)

                End Select

                ' ##########################################################################################################
                ' cluster commands
                ' ##########################################################################################################
            Case "cluster"

                Select Case values(3)

                    Case "add"

                        'cluster add <index> <name>
                        Dim index As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim name As String = values(5)

                        handleclusteradd(index, name)

                    Case "addresult"

                        'cluster addresult <name>
                        Dim name As String = values(4)

                        handleclusteraddresult(name)

                    Case "remove"

                        'cluster remove <index>
                        Dim index As Integer = solrenor.cConvert.ToInteger(values(4))

                        handleclusterremove(index)

                    Case "removeresult"

                        'cluster removeresult <name>
                        Dim name As String = values(4)

                        handleclusterremoveresult(name)

                    Case "server"

                        ' values(4) is the cluster server action, so its arguments start at
                        ' values(5), one position later than the other cluster subcommands.
                        Select Case values(4)

                            Case "add"

                                'cluster server add <clusterindex> <itemindex> <state> <reserved>
                                Dim clusterindex As Integer = solrenor.cConvert.ToInteger(values(5))
                                Dim itemindex As Short = solrenor.cConvert.ToShort(values(6))
                                Dim state As Integer = solrenor.cConvert.ToInteger(values(7))
                                Dim reserved As Integer = solrenor.cConvert.ToInteger(values(8))

                                handleclusterserveradd(clusterindex, itemindex, state, reserved)

                            Case "addresult"

                                'cluster server addresult <name>
                                Dim name As String = values(5)

                                handleclusterserveraddresult(name)

                            Case "remove"

                                'cluster server remove <itemindex>
                                Dim itemindex As Short = solrenor.cConvert.ToShort(values(5))

                                handleclusterserverremove(itemindex)

                            Case "removeresult"

                                'cluster server removeresult <name>
                                Dim name As String = values(5)

                                handleclusterserverremoveresult(name)

                            Case "options"

                                'cluster server options <itemindex> <state> <reserved>
                                Dim itemindex As Short = solrenor.cConvert.ToShort(values(5))
                                Dim state As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim reserved As Integer = solrenor.cConvert.ToInteger(values(7))

                                handleclusterserveroptions(itemindex, state, reserved)

                            Case "optionsresult"

                                'cluster server optionsresult <name>
                                Dim name As String = values(5)

                                handleclusterserveroptionsresult(name)

                        End Select

                    Case "failover"

                        'cluster failover <clusterindex> <source> <destination>
                        Dim itemindex As Short = solrenor.cConvert.ToShort(values(4))
                        Dim source As String = values(5)
                        Dim destination As String = values(6)

                        handleclusterfailover(itemindex, source, destination)

                    Case "resume"

                        'cluster resume <clusterindex>
                        Dim itemindex As Short = solrenor.cConvert.ToShort(values(4))

                        handleclusterresume(itemindex)

                End Select

                ' ##########################################################################################################
                ' admintimesource commands
                ' ##########################################################################################################
            Case "timesource"

                Select Case values(3)

                    Case "remove"

                        'timesource remove <server> <accountid>
                        Dim server As Short = solrenor.cConvert.ToShort(values(4))
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(5))

                        handleadmintimesourceremove(server, accountid)

                    Case "removeresult"

                        'timesource removeresult <server> <accountid> <name>
                        Dim server As Short = solrenor.cConvert.ToShort(values(4))
                        Dim accountid As Integer = solrenor.cConvert.ToInteger(values(5))
                        Dim name As String = values(6)

                        handleadmintimesourceremoveresult(server, accountid, name)

                End Select

                ' ##########################################################################################################
                ' custombutton commands
                ' ##########################################################################################################
            Case "custombutton"

                Select Case values(3)

                    Case "dimension"

                        ' custombutton dimension <monitorindex>
                        Dim monitorindex As Integer = solrenor.cConvert.ToInteger(values(4))

                        handlecustombuttondimension(monitorindex)

                    Case "dimensionresult"

                        ' custombutton dimensionresult <error>
                        Dim message As String = values(4)

                        handlecustombuttondimensionresult(message)

                    Case "setup"

                        ' custombutton setup <buttonindex> <buttonstyle> <buttonname> <buttoninvokedata> <buttoncaption>
                        Dim buttonindex As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim buttonstyle As String = values(5)
                        Dim buttonname As String = values(6)
                        Dim buttoninvokedata As String = values(7)
                        Dim buttoncaption As String = values(8)

                        handlecustombuttonsetup(buttonindex, buttonstyle, buttonname, buttoninvokedata, buttoncaption)

                    Case "setupresult"

                        ' custombutton setupresult <buttonindex> <error>
                        Dim buttonindex As Integer = solrenor.cConvert.ToInteger(values(4))
                        Dim message As String = values(5)

                        handlecustombuttonsetupresult(buttonindex, message)

                End Select

                '##########################################################################################################
                ' policy commands
                '##########################################################################################################
            Case "policy"

                Select Case values(3)

                    '################################################################################################
                    '    user commands
                    '################################################################################################
                    Case "user"

                        ' Two keyword levels follow the group here, so values(4) is the user
                        ' policy action and its arguments start at values(5).
                        Select Case values(4)

                                ' policy user update <index> <optionindex> <optionvalue>
                            Case "update"

                                Dim index As Integer = solrenor.cConvert.ToInteger(values(5))
                                Dim optionindex As Integer = solrenor.cConvert.ToInteger(values(6))
                                Dim optionvalue As Integer = solrenor.cConvert.ToInteger(values(7))

                                handlepolicyuserupdate(index, optionindex, optionvalue)

                            Case "updateresult"

                                ' policy user updateresult <error>
                                Dim message As String = values(5)

                                handlepolicyuserupdateresult(message)

                        End Select

                End Select

        End Select
    End Sub

#End Region

End Class
