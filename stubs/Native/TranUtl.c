/* Stand-in for TranUtl.dll (libTranUtl.so through the dllmap of parts 001, 018 and 020): there is no licence
   here, so the Advanced Parasolid licence check always refuses. */
short CheckSolidEdgeAdvancedParLicense(void)
{
    return 0;
}
