Imports Xunit

' WinForms under Mono is not safe across threads: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
