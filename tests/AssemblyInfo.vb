' The programs' windows are found by title on one display, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
