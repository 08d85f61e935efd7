-- The template of the client's local database (data/iobserver.db), at version 4.2.0. The build
-- makes iobserver.db from this script; on a first start Main copies it to observer.db, and each
-- later start (checkdbdata) takes LPSYSTEMS and TEXTS from it when it upgrades observer.db.
-- The tables are those of mMain.createtables with the columns that the upgrades to 4.2.0 add
-- (TEXTS and LPSYSTEMS turkish/slovak, LIVEVIEWS dynamic).
BEGIN TRANSACTION;
CREATE TABLE ADMINDATA(id INTEGER PRIMARY KEY, version TEXT, used INTEGER DEFAULT 0, data TEXT);
CREATE TABLE ADMINSYSTEM(variable TEXT PRIMARY KEY, value TEXT);
CREATE TABLE AUTOMODEACTIONS(automodeid INTEGER, actionid INTEGER, serverid INTEGER DEFAULT 0, deviceid INTEGER DEFAULT 0, delay INTEGER DEFAULT 0, PRIMARY KEY(automodeid,actionid));
CREATE TABLE JOYBUTTONS(id INTEGER PRIMARY KEY, function INTEGER DEFAULT 0, number1 INTEGER DEFAULT 0, number2 INTEGER DEFAULT 0);
CREATE TABLE LIVEGROUPS(id INTEGER PRIMARY KEY, name TEXT);
CREATE TABLE LIVEVIEWDEVICES(id INTEGER, position INTEGER, serverid INTEGER DEFAULT 0, deviceid INTEGER DEFAULT 0, automodeid INTEGER DEFAULT 0, presetid INTEGER DEFAULT 0, PRIMARY KEY(id,position));
CREATE TABLE LIVEVIEWS(id INTEGER PRIMARY KEY, name TEXT, mode INTEGER DEFAULT 0, livegroup INTEGER DEFAULT 0, presets INTEGER DEFAULT 0, dynamic INTEGER DEFAULT 0);
CREATE TABLE LOCAL(variable TEXT PRIMARY KEY, value TEXT);
CREATE TABLE LOGIN(id INTEGER PRIMARY KEY, administrator TEXT, used INTEGER DEFAULT 0);
CREATE TABLE LPSYSTEMS(id INTEGER PRIMARY KEY, configfile TEXT, english TEXT, czech TEXT, german TEXT, turkish TEXT, slovak TEXT);
CREATE TABLE MAPLAYERS(levelid INTEGER, layerid INTEGER, type TEXT, name TEXT, defaultcolor INTEGER DEFAULT 0, textcolor INTEGER DEFAULT 0, textsize INTEGER DEFAULT 0, textflags INTEGER DEFAULT 0, textrotationfield TEXT, outline INTEGER DEFAULT 0, outlinecolor INTEGER DEFAULT 0, rendertype TEXT, sfield TEXT, usertext TEXT, visible INTEGER DEFAULT 0, zoomfactor INTEGER DEFAULT 0, locator INTEGER DEFAULT 0, PRIMARY KEY(levelid,layerid));
CREATE TABLE MAPLEVELS(id INTEGER PRIMARY KEY, usertext TEXT, visible INTEGER DEFAULT 0);
CREATE TABLE MAPRENDERVALUES(levelid INTEGER, layerid INTEGER, valueid INTEGER, value TEXT, color INTEGER DEFAULT 0, outline INTEGER DEFAULT 0, outlinecolor INTEGER DEFAULT 0, PRIMARY KEY(levelid,layerid,valueid));
CREATE TABLE MEDIASCENES(id INTEGER PRIMARY KEY, serverid INTEGER DEFAULT 0, servername TEXT, deviceid INTEGER DEFAULT 0, devicename TEXT, firstdate INTEGER DEFAULT 0, lastdate INTEGER DEFAULT 0, filename TEXT, filesize TEXT, audio INTEGER DEFAULT 0, saved INTEGER DEFAULT 0, scenename TEXT, note TEXT);
CREATE TABLE SNAPSHOTS(id INTEGER PRIMARY KEY, serverid INTEGER DEFAULT 0, servername TEXT, deviceid INTEGER DEFAULT 0, devicename TEXT, shotdate INTEGER DEFAULT 0, filename TEXT, size INTEGER DEFAULT 0, note TEXT);
CREATE TABLE SYSTEM(variable TEXT PRIMARY KEY, value TEXT);
CREATE TABLE TEXTS(class TEXT, id INTEGER, english TEXT, czech TEXT, german TEXT, turkish TEXT, slovak TEXT, PRIMARY KEY(class,id));
CREATE TABLE VIDEOWALLAUTOMODEACTIONS(modeid INTEGER, actionid INTEGER, viewid INTEGER DEFAULT 0, delay INTEGER DEFAULT 0, PRIMARY KEY(modeid,actionid));
CREATE TABLE VIDEOWALLAUTOMODES(id INTEGER PRIMARY KEY, name TEXT);
CREATE TABLE VIDEOWALLVIEWDEVICES(id INTEGER, monitor INTEGER, submonitor INTEGER, serverid INTEGER DEFAULT 0, deviceid INTEGER DEFAULT 0, PRIMARY KEY(id,monitor,submonitor));
CREATE TABLE VIDEOWALLVIEWS(id INTEGER PRIMARY KEY, name TEXT);
CREATE TABLE WORKSPACE(id INTEGER PRIMARY KEY, name TEXT, startup INTEGER DEFAULT 0);
CREATE TABLE WORKSPACEITEM(spaceid INTEGER, itemid INTEGER, itemname TEXT, locationx INTEGER DEFAULT 0, locationy INTEGER DEFAULT 0, sizewidth INTEGER DEFAULT 0, sizeheight INTEGER DEFAULT 0, paramlong1 INTEGER DEFAULT 0, paramlong2 INTEGER DEFAULT 0, paramlong3 INTEGER DEFAULT 0, PRIMARY KEY(spaceid,itemid));

-- SYSTEM (readsystem): FIRSTLAUNCH 0 makes Main ask for the language and the monitors. The
-- administrator server is this machine; the ports are those of the stand-in server (stubs/server).
INSERT INTO SYSTEM(variable,value) VALUES
 ('VERSION','4.2.0'),('FIRSTLAUNCH','0'),('ADMINISTRATOR','127.0.0.1'),('ADMINISTRATORPORT','7000'),
 ('SERVERPORT','7001'),('MULTICASTMEDIAPORT','7100'),('VIRTUALPORT','7002'),('SESSIONID','0');

-- LOCAL (readlocal, fSetup): the settings of a first start. EMPTY / __EMPTY__ mean no sound file
-- and no automatic login; __VERSION__ is the user code until the first login sets it.
INSERT INTO LOCAL(variable,value) VALUES
 ('LANGUAGE','0'),('MONITORS','1'),('EVENTFORM','0'),('EVENTSHOWALL','1'),('EVENTCOUNT','50'),
 ('EVENTSOUND','EMPTY'),('ALARMSOUND','EMPTY'),('EVENTRESET','0'),('EVENTCHANGE','15'),
 ('PTZSENSITIVITY','3'),('PILOTMODE','0'),('MAPSYMBOLSIZE','24'),('MAPTARGET','0'),('MAPZOOM','0'),
 ('MAPSYNCHRONIZATION','0'),('MAPTOP','0'),('MAPEVENTTIME1','5'),('MAPEVENTTIME2','10'),('MAPEVENTTIME3','15'),
 ('UPSAMPLING','0'),('ASPECTRATIO','1'),('VIDEONOMESSAGE','0'),('MAXDIGITALZOOM','1'),('WORKSPACESHOW','0'),
 ('AUTOLOGIN','__EMPTY__'),('HOTSPOT','0'),('VERSIONCHECK','0'),('UPDATEUSER',''),('UPDATEPASSWORD',''),
 ('UPDATEDOMAIN',''),('USERCODE','__VERSION__');

-- ADMINSYSTEM: what the last online login reported, read back for an offline login.
INSERT INTO ADMINSYSTEM(variable,value) VALUES
 ('EDITION',''),('VERSIONTYPE',''),('HTTPPORT','0'),('LICENSEKEY',''),('CONTROLCODE',''),('BUILD','0');
-- TEXTS: the English text of every (class, id) that the code reads (GetText, LoadTexts tags);
-- the other languages repeat the English until translations are written.
INSERT INTO TEXTS(class,id,english) VALUES
 ('common',1,'The command could not be sent to the server.'),
 ('common',2,'The command could not be sent to the server.'),
 ('common',3,'This function is not available in the edition of your system.'),
 ('common',4,'No access'),
 ('common',5,'Server'),
 ('common',6,'Device'),
 ('common',7,'January|February|March|April|May|June|July|August|September|October|November|December'),
 ('common',10,'You may not control this camera:'),
 ('common',21,'Presets can be set only for devices with an id up to 200.'),
 ('common',38,'Administrator server'),
 ('fBookmark',1,'Bookmark'),
 ('fBookmark',2,'Name'),
 ('fBookmark',3,'Description'),
 ('fBookmark',4,'OK'),
 ('fBookmark',5,'Cancel'),
 ('fButtons',1,'Custom buttons'),
 ('fButtons',2,'Buttons'),
 ('fButtons',3,'Parameters'),
 ('fButtons',4,'Clear'),
 ('fButtons',5,'Always on top'),
 ('fDemo',1,'Demo version'),
 ('fDemo',2,'This is a demo version of the application.'),
 ('fDemo',3,'Some functions are limited in the demo version.'),
 ('fDemo',4,'The application will close when the demo time is over.'),
 ('fDemo',5,'OK'),
 ('fDownload',1,'Update'),
 ('fDownload',2,'Downloading the update...'),
 ('fDownload',3,'Cancel'),
 ('fDownload',4,'The update could not be downloaded.'),
 ('fDownloadManager',1,'Download manager'),
 ('fDownloadManager',2,'Download recordings from the servers to this computer'),
 ('fDownloadManager',3,'Downloads'),
 ('fDownloadManager',4,'Server|Device|Start|Length|Size|State'),
 ('fDownloadManager',5,'Free space on the disk:'),
 ('fDownloadManager',6,'More >>'),
 ('fDownloadManager',7,'<< Less'),
 ('fDownloadManager',8,'Remove'),
 ('fDownloadManager',9,'Remove all'),
 ('fDownloadManager',10,'Remove finished'),
 ('fDownloadManager',11,'New download'),
 ('fDownloadManager',12,'Camera'),
 ('fDownloadManager',13,'Start'),
 ('fDownloadManager',17,'Length'),
 ('fDownloadManager',18,'Download'),
 ('fDownloadManager',19,'Now'),
 ('fDownloadManager',20,'Scheduled'),
 ('fDownloadManager',21,'Always on top'),
 ('fDownloadManager',22,'Close'),
 ('fDownloadManager',23,'Do you want to remove all downloads? Running downloads are stopped.'),
 ('fDownloadManager',24,'Format'),
 ('fDownloadManager',25,'Save as'),
 ('fDownloadManager',26,'Video file'),
 ('fDownloadManager',27,'Archive with signature'),
 ('fDownloadManager',28,'All cameras'),
 ('fDownloadManager',29,'Password for the archive'),
 ('fDownloadManager',30,'Enter the password that protects the archive. Leave it empty for no password.'),
 ('fDownloadManager',31,'Password:'),
 ('fDownloadManager',32,'Time-lapse'),
 ('fDownloadManager',33,'Source'),
 ('fDownloadManager',34,'Server|Camera storage'),
 ('fDownloadManager',35,'A time-lapse can not be downloaded from the storage of a camera.'),
 ('fLicenseKey',1,'License key'),
 ('fLicenseKey',2,'The system needs a valid license key.'),
 ('fLicenseKey',3,'License'),
 ('fLicenseKey',4,'OK'),
 ('fLicenseKey',5,'Cancel'),
 ('fLicenseKey',6,'License key'),
 ('fLicenseKey',7,'Activation key'),
 ('fLicenseKey',8,'Get the activation key online'),
 ('fLicenseKey',9,'Control code:'),
 ('fLicenseKey',10,'Enter the license key that you received with the system, then get the activation key online or enter it by hand.'),
 ('fLicenseKey',11,'License key:'),
 ('fLicenseKey',12,'Activation key:'),
 ('fLicenseKey',13,'Days of validity:'),
 ('fLicenseKey',14,'Clear'),
 ('fLicenseKey',15,'Connecting to the activation server...'),
 ('fLicenseKey',16,'This license key needs no activation key.'),
 ('fLicenseKey',17,'The activation server could not be reached. Enter the activation key by hand.'),
 ('fLicenseKey',18,'The activation server gave no valid activation key.'),
 ('fLicenseKey',19,'System version:'),
 ('fLicenseKey',20,'Without an Internet connection, ask your supplier for the activation key.'),
 ('fLicenseKey',21,'unlimited'),
 ('fLicenseKey',22,'This license key is disabled and can not be used here.'),
 ('fLicenseKey',23,'The license key and the activation key are checked by the administrator server.'),
 ('fLicenseKey',24,'Use the system without a license key'),
 ('fLicenseKey',25,'No key'),
 ('fMonitors',1,'Monitors'),
 ('fMonitors',2,'How many monitors does this computer use for the application?'),
 ('fMonitors',3,'Number of monitors'),
 ('fMonitors',4,'Other number:'),
 ('fMonitors',5,'OK'),
 ('fMonitors',6,'The screen resolution is too low. The application needs at least 1024 x 720 pixels for each monitor.'),
 ('fMsg',1,'OK'),
 ('fMsg',2,'Cancel'),
 ('fMsg',3,'Abort'),
 ('fMsg',4,'Retry'),
 ('fMsg',5,'Ignore'),
 ('fMsg',6,'Yes'),
 ('fMsg',7,'No'),
 ('fObserver',0,'The connection to the administrator server failed.'),
 ('fObserver',1,'Login'),
 ('fObserver',2,'Exit'),
 ('fObserver',3,'Do you really want to close the application?'),
 ('fObserver',4,'The administrator server refused the connection.'),
 ('fObserver',5,'Wrong user name or password.'),
 ('fObserver',6,'The license of the system is not valid.'),
 ('fObserver',7,'Shared live views'),
 ('fObserver',8,'Recordings'),
 ('fObserver',9,'Setup'),
 ('fObserver',10,'Administration'),
 ('fObserver',11,'Devices'),
 ('fObserver',12,'Recording'),
 ('fObserver',13,'Users'),
 ('fObserver',14,'Help'),
 ('fObserver',15,'Exit'),
 ('fObserver',16,'Connecting to the administrator server...'),
 ('fObserver',17,'The administrator server could not be reached.'),
 ('fObserver',18,'The administration is locked by another user.'),
 ('fObserver',19,'Private live views'),
 ('fObserver',20,'You have no access to the administration.'),
 ('fObserver',22,'Do you want to open the administration? The system is locked for other administrators while it is open.'),
 ('fObserver',23,'No file name was given.'),
 ('fObserver',24,'Version'),
 ('fObserver',26,'The configuration refers to servers that do not exist.'),
 ('fObserver',27,'The license key was not accepted.'),
 ('fObserver',28,'The license key was accepted.'),
 ('fObserver',29,'License'),
 ('fObserver',30,'The version of the application does not match the version of the system.'),
 ('fObserver',31,'The number of client connections allowed by the license has been reached.'),
 ('fObserver',34,'Views'),
 ('fObserver',35,'Welcome. Please log in to the system.'),
 ('fObserver',37,'The file could not be written.'),
 ('fObserver',38,'Check that a program that can open PDF files is installed.'),
 ('fObserver',39,'Help (offline)'),
 ('fObserver',40,'Help (online)'),
 ('fObserver',41,'Web site'),
 ('fObserver',42,'External objects'),
 ('fObserver',44,'Player'),
 ('fObserver',45,'Workspaces'),
 ('fObserver',46,'A newer version of the application is required. Ask your administrator to update it.'),
 ('fObserver',47,'A newer version of the application is required. Do you want to update it now?'),
 ('fObserver',48,'The application can not get administrator rights to install the update. Do you want to continue?'),
 ('fObserver',49,'The connection to the administrator server was lost.'),
 ('fObserver',50,'Add-ons'),
 ('fObserver',51,'Connection lost'),
 ('fObserver',52,'Connection restored'),
 ('fObserver',53,'Your user account has no access to the system.'),
 ('fObserver',54,'Your user account has no access from this computer.'),
 ('fObserver',55,'Video wall'),
 ('fObserver',56,'Administrator server connection'),
 ('fObserver',57,'The administrator server is not available. Do you want to log in offline with the last known configuration?'),
 ('fObserver',58,'There is no stored configuration for an offline login.'),
 ('fObserver',59,'The connection to the administrator server was lost. The application works offline.'),
 ('fObserver',60,'You have no access to this part of the administration.'),
 ('fObserver',61,'The administration is locked by another user. Do you want to unlock it?'),
 ('fObserver',62,'The application is closed because an update is being installed.'),
 ('fObserver',63,'No custom buttons are configured.'),
 ('fObserver',64,'Message from <u>:'),
 ('fObserver',65,'The map is not available in the 64-bit version of the application.'),
 ('fServers',1,'Servers'),
 ('fServers',2,'Servers'),
 ('fServers',3,'OK'),
 ('fServers',4,'Cancel'),
 ('fVersion',1,'Version'),
 ('fVersion',2,'Application version'),
 ('fVersion',3,'Installed version:'),
 ('fVersion',4,'Newest version:'),
 ('fVersion',5,'released'),
 ('fVersion',6,'State:'),
 ('fVersion',7,'Looking for a newer version...'),
 ('fVersion',8,'Go to the web site'),
 ('fVersion',9,'Do not check for new versions automatically'),
 ('fVersion',10,'Close'),
 ('fVersion',11,'The newest version could not be found out.'),
 ('fVersion',12,'A newer version is available.'),
 ('fVersion',13,'The application is up to date.'),
 ('ucDiskExplorer',1,'Drive'),
 ('ucDiskExplorer',2,'Total'),
 ('ucDiskExplorer',3,'Used'),
 ('ucDiskExplorer',4,'Free'),
 ('ucDiskExplorer',5,'Disks'),
 ('ucDiskExplorer',6,'Free space'),
 ('ucLogin',1,'User name'),
 ('ucLogin',2,'Password'),
 ('ucLogin',3,'New password'),
 ('ucLogin',4,'Confirm password'),
 ('ucLogin',5,'The password must have at least <n> characters.'),
 ('ucLogin',6,'The passwords do not match.'),
 ('ucLogin',7,'The password may not be the same as the user name.'),
 ('ucLogin',8,'The password is not strong enough. Use upper and lower case letters, digits and other characters.');
UPDATE TEXTS SET czech=english, german=english, turkish=english, slovak=english;
COMMIT;
