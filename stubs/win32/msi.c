/* Stand-in for msi.dll (the Windows Installer). There is no installer service here, so no
 * package can be opened, installed or removed: each call reports the Windows Installer's own
 * failure code, which the callers already take as a failed step. The user interface level is
 * kept, as the installer keeps it per process. */
#include <stdint.h>

#define ERROR_SUCCESS 0
#define ERROR_INVALID_HANDLE 6
#define ERROR_OPEN_FAILED 110
#define ERROR_INSTALL_SERVICE_FAILURE 1601

#define INSTALLUILEVEL_NOCHANGE 0
#define INSTALLUILEVEL_DEFAULT 1

static int uilevel = INSTALLUILEVEL_DEFAULT;

int MsiSetInternalUI(int dwUILevel, void *phWnd)
{
	int previous = uilevel;

	(void)phWnd;
	if (dwUILevel != INSTALLUILEVEL_NOCHANGE)
		uilevel = dwUILevel;
	return previous;
}

uint32_t MsiInstallProductA(const char *szPackagePath, const char *szCommandLine)
{
	(void)szPackagePath;
	(void)szCommandLine;
	return ERROR_INSTALL_SERVICE_FAILURE;
}

uint32_t MsiConfigureProductA(const char *szProduct, int iInstallLevel, int eInstallState)
{
	(void)szProduct;
	(void)iInstallLevel;
	(void)eInstallState;
	return ERROR_INSTALL_SERVICE_FAILURE;
}

uint32_t MsiOpenDatabaseA(const char *szDatabasePath, const char *szPersist, uint32_t *phDatabase)
{
	(void)szDatabasePath;
	(void)szPersist;
	if (phDatabase)
		*phDatabase = 0;
	return ERROR_OPEN_FAILED;
}

uint32_t MsiDatabaseOpenViewA(uint32_t hDatabase, const char *szQuery, uint32_t *phView)
{
	(void)hDatabase;
	(void)szQuery;
	if (phView)
		*phView = 0;
	return ERROR_INVALID_HANDLE;
}

/* No handle is ever handed out, so every handle given back is not one of the installer's. */
uint32_t MsiViewExecute(uint32_t hView, uint32_t hRecord)
{
	(void)hView;
	(void)hRecord;
	return ERROR_INVALID_HANDLE;
}

uint32_t MsiViewClose(uint32_t hView)
{
	(void)hView;
	return ERROR_INVALID_HANDLE;
}

uint32_t MsiDatabaseCommit(uint32_t hDatabase)
{
	(void)hDatabase;
	return ERROR_INVALID_HANDLE;
}

uint32_t MsiCloseHandle(uint32_t hAny)
{
	return hAny == 0 ? ERROR_SUCCESS : ERROR_INVALID_HANDLE;
}
