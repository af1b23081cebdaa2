Imports Xunit

' The tests share one database (User() replaces a login's row, the QF run empties tmpQFSC): one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
