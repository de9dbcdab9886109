' The library keeps its connection and server time in module globals, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
