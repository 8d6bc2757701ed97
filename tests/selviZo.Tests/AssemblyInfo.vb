<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("selviZo.Tests.MainWindowLastOrderer", "selviZo.Tests")>
