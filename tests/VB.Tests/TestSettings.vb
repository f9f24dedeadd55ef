' libgdiplus isn't safe to draw with from several threads at once, so the tests run one by one.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
