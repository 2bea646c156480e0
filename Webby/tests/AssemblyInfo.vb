' The forms under test share Main.BrowserForms and one message loop, so tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
