/* Stand-in for Powrprof.dll SetSuspendState (004's hibernate job, SuspendForm.Suspend): it
   reports success and does not suspend this machine. Built by Directory.Build.targets into
   libPowrprof.so beside the exes. */
long SetSuspendState(int hibernate, int force, int disableWakeEvent) { return 1; }
