' The tests share the program's module variables, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True, MaxParallelThreads:=1)>
