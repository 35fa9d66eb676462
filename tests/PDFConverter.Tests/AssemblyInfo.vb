' Windows Forms under Mono keeps one message queue per thread: the tests run one at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>
