' The stand-in's settings are process-wide environment variables, so test classes run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
