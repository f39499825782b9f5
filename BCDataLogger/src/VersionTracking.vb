''' <summary>
''' A VB Module's members are implicitly Shared, so RevisionString is one process-wide value reached
''' without an instance, and inside this namespace without naming the module. It is a field rather
''' than a Const, so other assemblies read its value at run time instead of a copy fixed when they
''' were compiled. Because it is also Public and writable, any code can replace it, and every
''' display of the version shows whatever was last assigned. The string joins the release number and
''' its date into one line, so both are edited together when a release is cut, and that release's
''' notes are added to the history above.
''' </summary>
Module VersionTracking

    ' March 4th, 2016
    ' Tag Values that throw COM faults  with the OPCDA wrapper are caught and logged
    ' handling of tag timeouts improved, tag's that throw exceptions, start a timer to retry the tag after 5 minutes, the system tries this indefinitely and logs each retry.
    ' The system handles errors on tags where the OPC server can't return a value, by logging the error and retrying the read after 5 minutes.
    ' Two new test prgrams where created to track down OPC read problems these also could be used to read the fault flags.
    ' Concantinated the sw-version string with the copyright date.
    ' April 10th, 2019    Fixes an initialization problem with the RTDGate, this object returns a Not Supported exception whenever readvalue 
    '                     is called on a non-RTD tag.
    ' April 11th, 2019    Fixes a problem with the Fault data incorrectly reporting that the last fault is clear, when it can't be detected. Also changes
    '                     the reading of the active alarm flag to support the new Packaging Lines that are all multiple misor systems.
    ' April 25th, 2019    Fixes a problem with the Fault data that was reporting that the last fault is clear when there was no fault on 16&17 systems,
    '                     this occurs when the makeups are turned off. This was having a significant effects when the BoxMaker is following a jam on the
    '                     16&17 system. 
    ' April 29th, 2019    Fixes a problem with the read-write polling interval, not implemented as expected, it only worked on the first tag on each device.
    ' April 30th, 2019    Ver 1.0.0.12, Changes urgency from three levels to two levels, and introduces a new parameter "AsapRetryDelay" defines the interval that a 
    '                     PC client will attempt to setup or write to a device, while a tag still has a pending request.
    '                     Slightly changes the polling time for RW tags on the Packerside system for There is 200ms between reading and writing alarms words with a CL5
    '                     Smart device that can return a fault state for read or writes.
    ' May 3rd, 2019       Ver 1.0.0.13 reliability improvements. 1.  If an error occur's while trying to read a tag on a device then tags updates for this device is blocked for 
    '                     one minute, this reduces the number of same errors sent to the log file, and errors in reading a device are retried at least one minute apart. 
    '                     2. OPC Gateways are stopped, the OPC servers can take as much as 10 minutes to relinquish their listening connections, this change to the stopping
    '                     procedure allows the logger to restart much faster. This is important since the system needs to restart to recover from the communications shutdown
    '                     during a power outage. The cameraVMC is running up to 12 minutes in front our the BCDataLogger System.  The powercut recovery would be impossible
    '                     otherwise. (the OPC gateway's are never restarted because some OPC servers aborted when stopped, this bug could have a bug hidden deep in the
    '                     async class reader. 
    '                     3. Neu changes to the NBS Event Logger, removes the system_name from the database, which solves a duplicate key problem. 
    '                     4. Changes the transfer speed for NBS XML documents to once per minute. This will add latency time to every NBS event, but will reduce the load
    '                     on our servers.
    ' May 3rd, 2019       1.0.0.14 Fixes Bug in PmsScale that causes the weight to be very high while in an error state. Polls the time trigger tags for the Sick ZX3
    '                     interval has been adjusted to zero, this should cause the time trigger to be reading as fast as possible from the zx3. Integrated the new 
    '                     NBS Event Logger. .NET 4.0   June 21st recompiled RQ-Logger with the new AsyncConect2 following a bug fix.
    ' May 28th, 2021      1.0.0.15 Moved the post-spout station to the SQL-Package-Sortation table. RQ-Logger to ensure that the correct station-name is read. June 21st
    '                     Changes to the K2-Cartonator includes a new interlock for the wrap around system and fixes a problem with the Distribution target to the staging conveyors.
    '                     Allows the interlock to override the target sent to the PLC!
    ' Dec 24th            1.0.0.16  Fixes a problem with the PicknPlaceOptimizer where a case could remain infinitely in the system and allows only two levels,
    '                     staging on dual or empty situated on front square only mode. Changes to the MoSpacer, PmsScale.  RQLogger preserves the last known Case 
    '                     Load if the K2 has a loading error.
    Public RevisionString As String = "BCDataLogger Release 1.0.0.16, June 21st, 2021"
End Module
