' The tests make windows: they run one after another on one thread.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
