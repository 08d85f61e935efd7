/* Stand-in for atssupport.dll, the program's own helper library on Windows; iupdate calls its
 * process terminator. That helper doesn't exist here, so the call terminates nothing and
 * returns 0, its failure result. */
int atsTerminateProcessID(int id)
{
	(void)id;
	return 0;
}
