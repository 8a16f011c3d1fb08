' The program keeps its state in modules and the registry, and its windows share one message loop:
' tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
