' The program keeps its settings in shared modules, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
