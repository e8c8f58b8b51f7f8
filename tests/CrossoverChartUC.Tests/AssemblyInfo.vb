' The tests create Windows Forms controls: one at a time, on one thread.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
