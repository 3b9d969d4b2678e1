' The program keeps its state in modules and default form instances, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
