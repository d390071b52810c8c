' Each test class starts its own site; they run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
