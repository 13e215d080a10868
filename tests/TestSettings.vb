' WinForms and libgdiplus under Mono are not safe across threads: test classes that open forms must not
' run side by side, so the assembly's tests run one class at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
