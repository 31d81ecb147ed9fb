' The plug-ins keep their state in shared fields, as the host loads each once: tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
