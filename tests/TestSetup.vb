' Every test touches the program's shared globals and one database, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
