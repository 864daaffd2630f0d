' Forms and the shared current directory do not mix with parallel test runs.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
