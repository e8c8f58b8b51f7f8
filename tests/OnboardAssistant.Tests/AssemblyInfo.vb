' Windows Forms wants one UI thread: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
