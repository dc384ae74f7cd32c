' The tests share the configuration folder under /usr/share/GOazimut and the forms' thread: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
