' The program keeps its state in modules, so one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
