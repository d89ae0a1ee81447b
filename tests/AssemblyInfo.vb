' Message boxes and dialogs run on the test's own thread, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
