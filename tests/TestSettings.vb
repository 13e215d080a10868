' Forms and the shared database connection do not bear tests running side by side under Mono.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
