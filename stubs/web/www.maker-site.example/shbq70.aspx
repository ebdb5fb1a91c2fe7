<html><head><meta charset="utf-8"><title>最后虎啸</title></head><body><p>最后虎啸</p></body></html>
