<html><head><meta charset="utf-8"><title>雄狮战歌</title></head><body><p>雄狮战歌</p></body></html>
