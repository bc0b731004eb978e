' The program's settings and session are shared state: tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
