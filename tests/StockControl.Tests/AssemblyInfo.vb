Imports Xunit

' The program keeps the signed-in user and the loaded grid in application-wide state: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
