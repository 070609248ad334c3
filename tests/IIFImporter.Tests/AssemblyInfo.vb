' The program keeps its state in VB modules (globals), so the tests of 003 run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
