' Windows Forms and GDI+ under Mono are not safe across threads: the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
